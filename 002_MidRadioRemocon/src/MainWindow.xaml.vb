' Provides a desktop remote control and a karaoke song search. Remote buttons send "@n" command
' strings over UDP to the host typed in TextBox2. Status lines that come back pass through
' Notified and Dispatcher.Invoke into ChangeKeyTempo, which stores them in shared fields and
' updates labels. A search first calls GetHttp, which stores the decoded page in html and its
' relative path in nowURL. SetPageRevNext and GetSongList then parse that html, so GetHttp must
' run before any list-filling method. History is kept in dic_date and dic_cnt under one "
' id<TAB>song （artist）" key, shown in DataGrid1, read from rireki.dat beside the executable on
' load, written back on close, and can also be imported from a .lst file.
Imports System
Imports System.IO
Imports System.Media
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Input
Imports System.Windows.Media

Partial Public Class MainWindow
    '検索方法
    Private Const SEARCH_ARTIST_WORD As Integer = 0
    Private Const SEARCH_SONG_WORD As Integer = 1
    Private Const SEARCH_ARTIST_STR As Integer = 2
    Private Const SEARCH_SONG_STR As Integer = 3
    Private Const SEARCH_RANKING As Integer = 5
    Private Const SEARCH_ARTIST2SONG As Integer = 6

    'オブジェクト
    Private ie2 As New WebClient
    ''' <summary>
    ''' Ports and the Notify callback are assigned in the constructor, before StartUDP is called.
    ''' </summary>
    Private UDP As New UDP_Class

    '変数
    Private html As String
    ''' <summary>
    ''' SetPageRevNext sets these from the page's result-range text. pgT is compared as the total,
    ''' pgA as the number of the first row shown and pgB as the last, which drives row numbering and
    ''' the enabled state of the paging buttons.
    ''' </summary>
    Private pgA, pgB, pgT As Integer
    ''' <summary>
    ''' This is the page number requested by the paging buttons. Each new search resets it to 1, and
    ''' Button1 and Button17 step it by one.
    ''' </summary>
    Private pgANow As Integer = 1
    Private pgSNow As Integer = 1
    ''' <summary>
    ''' GetHttp overwrites this on every fetch, and MakeRevNextURL rewrites it ByRef when building
    ''' the previous or next page address.
    ''' </summary>
    Private nowURL As String = ""           '現在表示しているURI2(※改ページに使用、先頭のServerNameは省く)
    ''' <summary>
    ''' Only SEARCH_ARTIST2SONG changes how a paged result is rendered; every other value goes
    ''' through SearchResultList_AddItem.
    ''' </summary>
    Private nowSearch As Integer = 0        '直近に検索した方法(0:歌手 1:曲 2:歌手(文字) 3:曲(文字) 5:ランキング 6:歌手→曲検索)
    Private Shared bServerEnable As Boolean = True
    Private Shared iCount As Integer
    Private webflag As Boolean

    ''' <summary>
    ''' Both dictionaries use the same key, the exact text shown in TextBlock1, and both store their
    ''' values as strings. The count is incremented through VB's implicit string-to-number
    ''' conversion.
    ''' </summary>
    Private dic_date As New Dictionary(Of String, String)   '履歴の日時
    Private dic_cnt As New Dictionary(Of String, String)    '履歴の利用回数

    Public Sub New()
        InitializeComponent()
        With My.Settings
            .Reload()
            TextBox4.Text = .portNO.ToString()
            TextBox2.Text = .servername
            Me.Left = .wposleft
            Slider1.Value = .hittextcount
            Me.Top = .wpostop
            ' The window listens one port below the configured number and sends to the number
            ' itself. For example, portNO 5000 listens on 4999 and sends to 5000. These ports are
            ' set only here, so a port edited in TextBox4 takes effect at the next start.
            UDP.LocalPort = .portNO - 1
            UDP.RemotePort = .portNO
            ' Notify is assigned before StartUDP so that replies to the @Hello sent next can reach
            ' Notified.
            UDP.Notify = New Func1(AddressOf Notified)
            UDP.StartUDP()
        End With
        SendControl("@Hello")
    End Sub

    ''' <summary>
    ''' The host is read from TextBox2 on every send, so an edit applies to the next command without
    ''' a restart.
    ''' </summary>
    Private Sub SendControl(ctldata As String)
        Dim ipa As String = TextBox2.Text
        UDP.SendMsg(ipa, ctldata)
    End Sub

    ''' <summary>
    ''' Pushes a nested dispatcher frame that ends when a Background-priority callback runs. Work
    ''' queued at higher priority, such as rendering, is processed first. StartTextMainKensaku calls
    ''' this so its colour change is drawn before the blocking page fetch.
    ''' </summary>
    Public Shared Sub DoEvents()
        Dim nf As New System.Windows.Threading.DispatcherFrame()
        System.Windows.Threading.Dispatcher.CurrentDispatcher.BeginInvoke(System.Windows.Threading.DispatcherPriority.Background, New System.Windows.Threading.DispatcherOperationCallback(AddressOf ExitFrames), nf)
        System.Windows.Threading.Dispatcher.PushFrame(nf)
    End Sub

    ''' <summary>
    ''' Setting Continue to False makes the PushFrame call in DoEvents return.
    ''' </summary>
    Public Shared Function ExitFrames(ByVal f As Object) As Object
        CType(f, System.Windows.Threading.DispatcherFrame).Continue = False
        Return Nothing
    End Function

#Region "---リモコン処理"
    Private Sub Button2_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button2.Click
        SendControl("@9")   'キーダウン
    End Sub

    Private Sub Button3_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button3.Click
        SendControl("@8")   'キーアップ
    End Sub

    Private Sub Button4_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button4.Click
        SendControl("@11")  'テンポダウン
    End Sub

    Private Sub Button5_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button5.Click
        SendControl("@10")  'テンポアップ
    End Sub

    Private Sub Button6_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button6.Click
        SendControl("@12")  'ガイドメロディーOFF
    End Sub

    Private Sub Button7_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button7.Click
        SendControl("@13")  'ガイドメロディー小
    End Sub

    Private Sub Button8_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button8.Click
        SendControl("@14")  'ガイドメロディー標準
    End Sub

    Private Sub Button9_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button9.Click
        SendControl("@15")  'ガイドメロディー大
    End Sub

    Private Sub Button10_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button10.Click
        SendControl("@3")   '曲戻し
    End Sub

    Private Sub Button11_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button11.Click
        SendControl("@19")  'フルスクリーン
    End Sub

    Private Sub Button13_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button13.Click
        ' ReserveSongs holds the reserved-song count from the last status message. With 0 or 1
        ' reserved songs this sends @1, and with more it sends @2.
        If ReserveSongs > 1 Then
            SendControl("@2")   'Clear
        Else
            SendControl("@1")   'Clear All
        End If
    End Sub

    Private Sub Button15_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button15.Click
        SendControl("@0")   '演奏開始ボタン
    End Sub

    Private Sub Button200_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button200.Click
        ' Cycles Repeat through 0, 1, 2 locally and sends the matching code. For example, 2 wraps
        ' to 0 and sends @16. The button caption changes only when the next server status passes
        ' through ChangeKeyTempo, which also overwrites Repeat.
        If Repeat = 2 Then
            Repeat = 0
        Else
            Repeat += 1
        End If

        Select Case Repeat
            Case 0
                SendControl("@16")   '全曲Repeat
            Case 1
                SendControl("@17")   '1曲Repeat
            Case 2
                SendControl("@18")   'No Repeat
        End Select
    End Sub
#End Region

#Region "---設定"
    Private Sub TextBox4_LostKeyboardFocus(sender As Object, e As KeyboardFocusChangedEventArgs) Handles TextBox4.LostKeyboardFocus
        ' Val reads leading digits only, so non-numeric text stores 0. This changes only the saved
        ' setting, not the open UDP ports.
        My.Settings.portNO = Val(TextBox4.Text)
    End Sub
#End Region

#Region "---履歴処理"
    Public Shared Function hikaku(Of TKey, TValue As IComparable(Of TValue))(
        kvp1 As KeyValuePair(Of TKey, TValue), kvp2 As KeyValuePair(Of TKey, TValue)) As Integer

        ' Compares kvp2 against kvp1, which is the reverse of the usual order, so a sort using it
        ' puts larger values first.
        Return kvp2.Value.CompareTo(kvp1.Value)
    End Function

    Public Shared Function sortByValue(Of TKey, TValue As IComparable(Of TValue)) _
        (dict As Dictionary(Of TKey, TValue)) As List(Of KeyValuePair(Of TKey, TValue))

        ' Copies the pairs into a new list so the dictionary itself is left untouched, then sorts
        ' that list in descending value order.
        Dim aList As New List(Of KeyValuePair(Of TKey, TValue))(dict)
        aList.Sort(AddressOf hikaku)

        Return aList
    End Function
#End Region

#Region "---検索処理"
    Private Function Right(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' Returns the last iLength characters, or the whole string when it is shorter than
        ' iLength.
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    Private Function RightStr(moji As String, cnt As Integer) As String
        ' Left-pads with ten spaces, then keeps the rightmost cnt characters. For example, Str(12)
        ' is " 12" and with cnt 6 becomes "    12", so numbers line up in the list column.
        Return Right(Space(10) & moji, cnt)
    End Function

    Private Sub Button16_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button16.Click
        ' TextBlock1 holds " id<TAB>song （artist）", set by either list's selection handler. That
        ' same text is both the command sent to the host and the history key.
        Dim kenstr As String = TextBlock1.Text
        If CheckBox1.IsChecked Then
            If kenstr <> "" Then
                ' Assigning a DateTime to this String dictionary formats it with the current
                ' culture, and that string is what rireki.dat later stores.
                dic_date(kenstr) = DateTime.Now
                If dic_cnt.ContainsKey(kenstr) = False Then dic_cnt(kenstr) = 0
                dic_cnt(kenstr) += 1
                AddRirekiListView()
            End If
        End If
        ' Empty text is never sent, whether or not history recording is on.
        If kenstr <> "" Then SendControl(kenstr)
    End Sub
#Region "---検索リスト表示およびメニュー制御"
    ''' <summary>
    ''' Callers reuse one dat array across loop iterations, so each row needs its own copy. Without
    ''' it every row would show the last item's values. p must have at least five elements.
    ''' </summary>
    Private Function LvData(p() As String) As String()
        Dim dat(4) As String
        dat(0) = p(0)
        dat(1) = p(1)
        dat(2) = p(2)
        dat(3) = p(3)
        dat(4) = p(4)
        Return dat
    End Function

    Private Function pgStep()
        ' This is the offset added to the 1-based loop index for row numbers. For example, pgA 21
        ' gives 20, so row 1 shows 21.
        Return pgA - 1
    End Function

    Private Function MakeRevNextURL(pg As String, ByRef nu As String)
        Dim ps As Integer, divstr As String = ""
        ' If the path already has "p=", it is cut just after the "=" and the new number is
        ' appended. Otherwise "&p=" is used for search paths that already carry a query, and "?p="
        ' for the rest. For example, "ranking/" with page 2 becomes "ranking/?p=2", and
        ' "ranking/?p=2" with page 3 becomes "ranking/?p=3".
        ps = InStr(nu, "p=")
        If ps > 0 Then
            nu = Mid(nu, 1, ps + 1)
        ElseIf (InStr(nu, "song/=/211") > 0) Or (InStr(nu, "params_0=20") > 0) Then
            divstr = "&p="
        Else
            divstr = "?p="
        End If
        Return nu & divstr & pg.ToString()
    End Function

    Private Sub Button1_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button1.Click
        ' Button1 is enabled only while pgA > 1, so this step back stays on a page the site lists.
        pgANow -= 1
        GetHttp(MakeRevNextURL(pgANow, nowURL))
        ' Artist-to-song pages carry the artist once in a heading rather than per row, so they
        ' need their own renderer.
        If nowSearch <> SEARCH_ARTIST2SONG Then
            SearchResultList_AddItem(ListView1)
        Else
            ArtistToSongsSearch_AddItem(ListView1)
        End If
    End Sub

    Private Sub Button17_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button17.Click
        ' Button17 is enabled only while pgB < pgT, that is, while rows remain beyond this page.
        pgANow += 1
        GetHttp(MakeRevNextURL(pgANow, nowURL))
        If nowSearch <> SEARCH_ARTIST2SONG Then
            SearchResultList_AddItem(ListView1)
        Else
            ArtistToSongsSearch_AddItem(ListView1)
        End If
    End Sub

    Private Function SetPageRevNext()
        Dim p1, p2 As Integer, str As String = ""
        ' The range text lies between a marker ten characters before it and the phrase "を表示しています".
        ' It is returned as the label text and also parsed into pgT, pgA and pgB.
        p1 = InStr(html, "amount_o") + 10
        p2 = InStr(html, "を表示しています")
        If (p1 > 0) And (p2 > 0) Then
            ' After spaces are removed and the span break becomes ":", Val reads the leading
            ' number of each part. For example, "120件中:21～40件" gives pgT 120, pgA 21 and pgB 40.
            str = Replace(Mid(html, p1, p2 - p1), " ", "")
            str = Replace(str, "</span><br/>", ":")
            str = Replace(str, vbCrLf, "")
            pgT = Val(str)
            pgA = Val(Mid(str, InStr(str, ":") + 1))
            pgB = Val(Mid(str, InStr(str, "～") + 1))
        Else
            ' When the phrase is absent, pgT becomes 0 and pgA and pgB keep their previous values.
            pgT = 0
            str = "該当するデータがありませんでした。"
        End If
        Return str
    End Function

    Private Sub SetRevNextButtonEnable(str As String, lbl As Label, bt1 As Button, bt2 As Button)
        lbl.Content = str
        ' Focus moves to the previous-page button when it is enabled, and to the next-page button
        ' otherwise.
        bt1.IsEnabled = (pgA > 1)
        bt2.IsEnabled = (pgB < pgT)
        If bt1.IsEnabled = False Then
            bt2.Focus()
        Else
            bt1.Focus()
        End If
    End Sub

    Private Sub AddRirekiListView()
        ' p2 holds up to five column sort directions, which limits the loops below to five
        ' columns.
        Dim dat(4) As String, p2 As Integer?() = {0, 0, 0, 0, 0}
        Dim p1 As String()
        Dim it1 As Integer, it2 As Integer
        Dim key As String, i As Integer, j As Integer
        Dim st1, st2 As Integer
        Dim nEvent As rireki
        Dim nEventIndex As Integer = 0

        dat(0) = ""
        dat(1) = ""
        dat(2) = ""
        dat(3) = ""
        dat(4) = ""

        For i = 0 To Me.DataGrid1.Columns.Count - 1
            p2(i) = Me.DataGrid1.Columns(i).SortDirection
        Next i

        ' The selected index and item are taken before Items.Clear, which drops the selection, so
        ' it can be restored afterwards.
        it1 = DataGrid1.SelectedIndex
        nEvent = DataGrid1.SelectedItem

        Me.DataGrid1.Items.Clear()
        For Each key In dic_date.Keys
            ' The key is " id<TAB>song （artist）". For example, " 1234<TAB>Song （Artist）" gives
            ' song "Song", artist "Artist" and id "1234". Every key needs a tab and both
            ' full-width parentheses, and the first "（" found splits song from artist.
            p1 = key.Split(vbTab)

            st1 = InStr(p1(1), "（")
            st2 = InStr(p1(1), "）")
            dat(0) = Trim(Mid(p1(1), 1, st1 - 1))
            dat(1) = Mid(p1(1), st1 + 1, st2 - st1 - 1)
            dat(2) = dic_cnt(key)
            dat(3) = dic_date(key)
            dat(4) = Trim(p1(0))

            Me.DataGrid1.Items.Add(New rireki(dat(0), dat(1), dat(2), dat(3), dat(4)))
        Next

        ' The sort directions saved before the rebuild are put back on the columns.
        For j = 0 To Me.DataGrid1.Columns.Count - 1
            Me.DataGrid1.Columns(j).SortDirection = p2(j)
        Next j

        DataGrid1.Items.Refresh()

        If Not IsNothing(nEvent) Then
            ' Looks for the row that matches the previous selection on song, artist and id.
            ' nEventIndex stays 0 if that entry is no longer present.
            For it2 = 0 To DataGrid1.Items.Count - 1
                Dim nowEvent As rireki = DataGrid1.Items(it2)

                If (nEvent.song = nowEvent.song) And (nEvent.artist = nowEvent.artist) And (nEvent.id = nowEvent.id) Then
                    nEventIndex = it2
                    Exit For
                End If
            Next
        End If

        ' Column 3 descending selects the first row, and ascending selects the last. Column 2
        ' sorted in either direction reselects the previous entry by song, artist and id, or row
        ' 0 if it is gone. Otherwise the old index is reused. Nothing compares as False, so
        ' unsorted columns fall through.
        If p2(3) = ListSortDirection.Descending Then
            DataGrid1.SelectedIndex = 0
        ElseIf p2(3) = ListSortDirection.Ascending Then
            DataGrid1.SelectedIndex = DataGrid1.Items.Count - 1
        ElseIf p2(2) = ListSortDirection.Ascending Or p2(2) = ListSortDirection.Descending Then
            DataGrid1.SelectedIndex = nEventIndex
        Else
            DataGrid1.SelectedIndex = it1
        End If

        If Not IsNothing(DataGrid1.SelectedItem) Then
            Me.DataGrid1.ScrollIntoView(Me.DataGrid1.SelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' Created in MainWindow_Loaded with a 200 ms interval, so it must exist before the first
    ''' header click.
    ''' </summary>
    Private Shared SortedTimer As System.Windows.Threading.DispatcherTimer
    Private Sub DataGrid1_Sorting(sender As Object, e As DataGridSortingEventArgs) Handles DataGrid1.Sorting
        ' Sorting is raised before the grid re-sorts, so scrolling is deferred until the timer
        ' ticks after the new order is in place.
        SortedTimer.Start()
    End Sub

    Private Sub SortedTimer_Tick(sender As Object, e As EventArgs)
        ' Stops at once so each header click causes exactly one scroll.
        SortedTimer.Stop()
        If Not IsNothing(DataGrid1.SelectedItem) Then
            Me.DataGrid1.ScrollIntoView(Me.DataGrid1.SelectedItem)
        End If
    End Sub

    Private Sub SearchResultList_AddItem(lview As ListView)
        Dim ct As ArrayList, dat(4) As String
        Dim txt As String, pg As Integer, p1 As String(), i As Integer

        dat(0) = ""
        dat(1) = ""
        dat(2) = ""
        dat(3) = ""
        dat(4) = ""

        ' SetPageRevNext must run before pgStep, because pgStep reads the pgA it sets.
        txt = SetPageRevNext()
        pg = pgStep()
        ct = GetSongList(0)
        lview.Items.Clear()
        ' Starts at 1, so the first list_main block that GetSongList returns never becomes a row.
        For i = 1 To ct.Count - 1
            p1 = ct(i).Split(vbTab)
            ' In mode 0, GetSongList fields are id, song, artist and link. Column 3 therefore
            ' shows the id, and dat(4) stays empty.
            dat(0) = RightStr(Str(i + pg), 6)
            dat(1) = p1(1)
            dat(2) = p1(2)
            dat(3) = p1(0)
            lview.Items.Add(LvData(dat))
        Next
        SetRevNextButtonEnable(txt, Label7, Button1, Button17)
    End Sub

    Private Sub ArtistToSongsSearch_AddItem(lview As ListView)
        Dim ct As ArrayList, dat(4) As String
        Dim txt As String, pg As Integer, p1 As String(), i As Integer, z As Integer
        Dim p As String, name As String
        Dim PtnA(20) As String
        Dim sp As Integer, ep As Integer

        dat(0) = ""
        dat(1) = ""
        dat(2) = ""
        dat(3) = ""
        dat(4) = ""

        txt = SetPageRevNext()
        pg = pgStep()
        ct = GetSongList(2)

        p = Nothing
        ' The artist name is read once from the 100 characters starting at "検索結果：". It is
        ' everything between the full-width colon and "カラオケ"; for example, "検索結果：ABCカラオケ" gives
        ' "ABC". Both markers must appear within those 100 characters.
        sp = InStr(html, "検索結果：")
        p = Mid(html, sp, 100)
        ep = InStr(p, "：")
        z = InStr(p, "カラオケ") - ep
        name = Mid(p, ep + 1, z - 1)

        lview.Items.Clear()
        For i = 1 To ct.Count - 1
            ' In mode 2 the fields are id, song, artist cell text and link, and the artist column
            ' uses the name taken from the heading.
            p1 = ct(i).Split(vbTab)

            dat(0) = RightStr(Str(i + pg), 6)   '№
            dat(1) = p1(1)                      '曲名
            dat(2) = name                       'アーティスト名
            dat(3) = p1(0)                      'コード
            dat(4) = p1(3)                      'リンク

            lview.Items.Add(LvData(dat))
        Next
        SetRevNextButtonEnable(txt, Label7, Button1, Button17)
    End Sub

    Private Sub Artist_AddListBoxItem(lview As ListView)
        Dim ct As ArrayList, dat(4) As String
        Dim txt As String, pg As Integer, p1 As String(), i As Integer

        dat(0) = ""
        dat(1) = ""
        dat(2) = ""
        dat(3) = ""
        dat(4) = ""
        txt = SetPageRevNext()
        pg = pgStep()
        ' In mode 1 the fields are artist, kana, song count and link, copied in that order. Unlike
        ' the other renderers, this one does not touch the paging buttons.
        ct = GetSongList(1)
        lview.Items.Clear()
        For i = 1 To ct.Count - 1
            p1 = ct(i).Split(vbTab)
            dat(0) = RightStr(Str(i + pg), 6)
            dat(1) = p1(0)
            dat(2) = p1(1)
            dat(3) = p1(2)
            dat(4) = p1(3)
            lview.Items.Add(LvData(dat))
        Next
    End Sub
#End Region
#End Region

    Private Function lvHead(bind As String, n As String, w As Integer) As GridViewColumn
        Dim l As New GridViewColumn
        ' A binding path such as "[1]" indexes into the string array that each row holds, so
        ' column n shows element n. A width of 0 hides the column.
        l.DisplayMemberBinding = New Binding(bind)
        l.Header = n
        l.Width = w
        Return l
    End Function

#Region "---履歴ファイル処理"
    Private Sub SaveRireki()
        Dim txt As String, mxcnt As Integer
        Dim files As String = Application.ResourceAssembly.Location
        ' Keeps the executable's path up to and including the last backslash, so the history file
        ' sits beside the executable.
        txt = Mid(files, 1, files.LastIndexOf("\") + 1)
        Try
            ' The file is overwritten, and rows are written in the grid's current display order as
            ' song, artist, count, date and id separated by tabs. LoadRireki reads this same
            ' layout back.
            Dim objWrite As New StreamWriter(txt & "rireki.dat", False)
            Dim nEvent As rireki
            For mxcnt = 0 To DataGrid1.Items.Count - 1
                nEvent = DataGrid1.Items(mxcnt)
                objWrite.WriteLine(String.Format("{0}" & vbTab & "{1}" & vbTab & "{2}" & vbTab & "{3}" & vbTab & "{4}", nEvent.song, nEvent.artist, nEvent.count, nEvent.lastdate, nEvent.id))
            Next
            objWrite.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds each key in the same " id&lt;TAB&gt;song （artist）" form that the selection handlers
    ''' produce, so loaded entries and newly sent songs share counters. A later line with the same
    ''' key overwrites an earlier one. Each line must have at least five tab-separated fields.
    ''' </summary>
    Private Sub LoadRireki()
        Dim txt As String, line As String, query As String, dat() As String
        Dim files As String = Application.ResourceAssembly.Location
        txt = Mid(files, 1, files.LastIndexOf("\") + 1)
        txt = txt & "rireki.dat"
        Dim st As Integer
        If System.IO.File.Exists(txt) Then
            Dim objReader As New StreamReader(txt)
            line = objReader.ReadLine
            While Not IsNothing(line)
                dat = line.Split(vbTab)

                query = " " & dat(4) & vbTab & dat(0) & " （" & dat(1) & "）"
                dic_date(query) = dat(3)
                dic_cnt(query) = dat(2)
                line = objReader.ReadLine
            End While
            objReader.Close()
            ' With every sort direction cleared, AddRirekiListView falls through to reusing the
            ' old selected index.
            For st = 0 To Me.DataGrid1.Columns.Count - 1
                Me.DataGrid1.Columns(st).SortDirection = Nothing
            Next st
            AddRirekiListView()
        End If
    End Sub
#End Region

#Region "---処理のメイン系"
    Private Sub MainWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' @Bye is sent while the socket is still open, so it must come before StopUDP.
        SendControl("@Bye")
        UDP.StopUDP()
        SaveRireki()
        With My.Settings
            .portNO = Val(TextBox4.Text)
            .servername = TextBox2.Text
            .wposleft = Me.Left
            .wpostop = Me.Top
            .hittextcount = Slider1.Value
            .Save()
        End With
    End Sub

    Private Sub MainWindow_Loaded(sender As Object, e As Windows.RoutedEventArgs) Handles Me.Loaded
        '検索結果リストビュータイトル
        Dim gv As New GridView
        gv.Columns.Add(lvHead("[0]", "№", 55))
        gv.Columns.Add(lvHead("[1]", "曲名", 350))
        gv.Columns.Add(lvHead("[2]", "アーティスト名", 300))
        gv.Columns.Add(lvHead("[3]", "コード", 70))
        ListView1.View = gv

        '歌手名リストビュータイトル
        Dim gv2 As New GridView
        gv2.Columns.Add(lvHead("[0]", "№", 55))
        gv2.Columns.Add(lvHead("[1]", "アーティスト名", 200))
        gv2.Columns.Add(lvHead("[2]", "アーティスト名（カナ）", 250))
        gv2.Columns.Add(lvHead("[3]", "曲数", 70))
        gv2.Columns.Add(lvHead("[4]", "リンク", 0))

        ' The timer is built here, before LoadRireki fills the grid and before any header click
        ' can start it.
        SortedTimer = New System.Windows.Threading.DispatcherTimer(System.Windows.Threading.DispatcherPriority.Normal)
        SortedTimer.Interval = New TimeSpan(0, 0, 0, 0, 200)
        AddHandler SortedTimer.Tick, New EventHandler(AddressOf SortedTimer_Tick)

        '起動時ランキングを表示する
        GetRanking()

        '履歴を復元
        LoadRireki()

        Button16.Focus()

        '文字キーパッドで利用するボタン
        Me.btn = New Button() {Button101, Button102, Button103, Button104, Button105, Button106, Button107, Button108, Button109, Button110,
                               Button111, Button112, Button113, Button114, Button115, Button116, Button117, Button118, Button119, Button120,
                               Button121, Button122, Button123, Button124, Button125, Button126, Button127, Button128, Button129, Button130,
                               Button131, Button132, Button133, Button134, Button135, Button136, Button137, Button138, Button141, Button142,
                               Button143, Button144, Button145, Button146, Button147, Button148, Button20, Button21, Button22, Button23,
                               Button24, Button25, Button26, Button27, Button28, Button29, Button34, Button35}

        ' Codes are arranged so that voiced kana are the base code plus 100 (か 6, が 106) and
        ' semi-voiced kana are the base code plus 1000 (は 26, ぱ 1026). MakeRequestText adds the
        ' code of ゛ or ゜ to the last character's code and looks the sum up: は followed by ゛ gives
        ' 126, which is ば, while か followed by ゜ gives 1006, which has no entry, so the text is
        ' left unchanged. Small kana have their own codes.
        kana("あ") = 1
        kana("い") = 2
        kana("う") = 3
        kana("え") = 4
        kana("お") = 5
        kana("ぁ") = 51
        kana("ぃ") = 52
        kana("ぅ") = 53
        kana("ぇ") = 54
        kana("ぉ") = 55
        kana("か") = 6
        kana("き") = 7
        kana("く") = 8
        kana("け") = 9
        kana("こ") = 10
        kana("が") = 106
        kana("ぎ") = 107
        kana("ぐ") = 108
        kana("げ") = 109
        kana("ご") = 110
        kana("さ") = 11
        kana("し") = 12
        kana("す") = 13
        kana("せ") = 14
        kana("そ") = 15
        kana("ざ") = 111
        kana("じ") = 112
        kana("ず") = 113
        kana("ぜ") = 114
        kana("ぞ") = 115
        kana("た") = 16
        kana("ち") = 17
        kana("つ") = 18
        kana("て") = 19
        kana("と") = 20
        kana("だ") = 116
        kana("ぢ") = 117
        kana("づ") = 118
        kana("で") = 119
        kana("ど") = 120
        kana("な") = 21
        kana("に") = 22
        kana("ぬ") = 23
        kana("ね") = 24
        kana("の") = 25
        kana("は") = 26
        kana("ひ") = 27
        kana("ふ") = 28
        kana("へ") = 29
        kana("ほ") = 30
        kana("ば") = 126
        kana("び") = 127
        kana("ぶ") = 128
        kana("べ") = 129
        kana("ぼ") = 130
        kana("ぱ") = 1026
        kana("ぴ") = 1027
        kana("ぷ") = 1028
        kana("ぺ") = 1029
        kana("ぽ") = 1030
        kana("ま") = 31
        kana("み") = 32
        kana("む") = 33
        kana("め") = 34
        kana("も") = 35
        kana("や") = 36
        kana("ゆ") = 37
        kana("よ") = 38
        kana("ゃ") = 86
        kana("ゅ") = 39
        kana("ょ") = 40
        kana("っ") = 68
        kana("ら") = 41
        kana("り") = 42
        kana("る") = 43
        kana("れ") = 44
        kana("ろ") = 45
        kana("わ") = 46
        kana("を") = 47
        kana("ん") = 48
        kana("ー") = 49
        kana("゛") = 100
        kana("゜") = 1000
    End Sub

    '文字キーパッドで利用するボタン
    Private btn As Button()

    Private kana As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' nowSearch is set before the fetch so that later paging picks the right renderer. Callers
    ''' reset pgANow and render the list afterwards.
    ''' </summary>
    Private Sub MakeKensakuListView(t As String)
        ' RadioButton1 selects a song search, otherwise an artist search.
        ' Paging uses nowSearch.
        If RadioButton1.IsChecked Then
            nowSearch = SEARCH_SONG_STR
            GetHttp(SONG_STR_URL & urlEnc(t))
        Else
            nowSearch = SEARCH_ARTIST_STR
            GetHttp(ARTIST_STR_URL & urlEnc(t))
        End If
    End Sub

    Private Sub StartTextMainKensaku()
        ' Searching starts automatically only once the text reaches Slider1's length and Slider1
        ' is above 0. For example, with 3 the third character triggers it. TextBlock3 then shows
        ' pgT as the hit count.
        If TextBlock2.Text.Length >= Slider1.Value And Slider1.Value > 0 Then
            TextBlock3.Foreground = Brushes.White

            DoEvents()

            MakeKensakuListView(TextBlock2.Text)
            pgANow = 1
            SearchResultList_AddItem(ListView1)
            TextBlock3.Text = pgT.ToString()
        Else
            TextBlock3.Foreground = Brushes.Gray
        End If
    End Sub

    Private Sub kana_eisu_Click(sender As Object, e As RoutedEventArgs) Handles Button25.Click, Button26.Click, Button27.Click, Button28.Click, Button29.Click, Button141.Click, Button142.Click, Button143.Click, Button144.Click,
                                                                                Button145.Click, Button146.Click, Button147.Click, Button148.Click, Button20.Click, Button21.Click, Button22.Click, Button23.Click, Button24.Click,
                                                                                Button34.Click, Button35.Click, Button101.Click, Button102.Click, Button103.Click, Button104.Click, Button105.Click, Button106.Click, Button107.Click,
                                                                                Button108.Click, Button109.Click, Button110.Click, Button111.Click, Button112.Click, Button113.Click, Button114.Click, Button115.Click, Button116.Click,
                                                                                Button117.Click, Button118.Click, Button119.Click, Button120.Click, Button121.Click, Button122.Click, Button123.Click, Button124.Click, Button125.Click,
                                                                                Button126.Click, Button127.Click, Button128.Click, Button129.Click, Button130.Click, Button131.Click, Button132.Click, Button133.Click, Button134.Click,
                                                                                Button135.Click, Button136.Click, Button137.Click, Button138.Click

        ' Input stops at Slider1.Maximum characters, but the search check below still runs on
        ' every press.
        If TextBlock2.Text.Length < Slider1.Maximum Then
            If KanaFlag Then
                Dim n As String = sender.Content
                ' In kana mode the character goes through MakeRequestText, so ゛ and ゜ change the
                ' previous character instead of being appended.
                If kana.ContainsKey(n) Then
                    TextBlock2.Text = MakeRequestText(n)
                End If
            Else
                TextBlock2.Text = TextBlock2.Text & CType(sender, Button).Content
            End If
        End If

        StartTextMainKensaku()

    End Sub

    Private Sub OnKeyDownHandler(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Enter searches with TextBox1's text from page 1 and switches to the results tab.
        If e.Key = Key.Enter Then
            TextBox1.Cursor = System.Windows.Input.Cursors.Wait
            MakeKensakuListView(TextBox1.Text)
            pgANow = 1
            SearchResultList_AddItem(ListView1)
            TabItem1.IsSelected = True
            TextBox1.Cursor = System.Windows.Input.Cursors.Arrow
        End If
    End Sub

    Private Sub GetRanking()
        ' Ranking paging adds "?p=" because its path has no query string.
        pgANow = 1
        nowSearch = SEARCH_RANKING
        GetHttp(RANKING_URL)
        SearchResultList_AddItem(ListView1)
    End Sub

    Private Sub ListView1_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles ListView1.SelectionChanged
        If ListView1.SelectedIndex >= 0 Then
            Dim v As String() = ListView1.SelectedItem
            ' Builds " code<TAB>song （artist）" from the row array, trimming the space padding.
            ' This matches the history key format exactly.
            TextBlock1.Text = " " & Trim(v(3)) & vbTab & Trim(v(1)) & " （" & Trim(v(2)) & "）"
        End If

    End Sub

    Private Sub DataGrid1_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles DataGrid1.SelectionChanged
        If DataGrid1.SelectedIndex >= 0 Then
            Dim v As rireki = DataGrid1.SelectedItem
            ' Uses the same format as the list view, so a history row can be resent or recounted
            ' with Button16.
            TextBlock1.Text = " " & v.id & vbTab & v.song & " （" & v.artist & "）"
        End If
    End Sub

    Private Function urlEnc(txt As String) As String
        Dim retstr As String = "", strm As Object, buff As Byte(), strcnt As Integer
        ' The COM ADODB.Stream object writes the text as EUC-JP, switches to binary (Type 1) and
        ' reads back all bytes. Rewinding first lets Read(-1) return every byte written.
        strm = CreateObject("ADODB.Stream")
        strm.Open()
        strm.Type = 2 'adTypeText
        strm.Charset = "EUC-JP" '← 文字コード
        strm.writetext(txt)
        strm.Position = 0
        strm.Type = 1
        buff = strm.Read(-1)
        strm.Close()
        strm = Nothing

        'BufferをURLエンコード
        For strcnt = 0 To UBound(buff)
            retstr = retstr & "%" & Hex(buff(strcnt))
        Next

        Return retstr
    End Function

    Private Function GetID(linkurl As String) As String
        Dim p As Integer
        ' Returns the text after the first "=/" with its last character dropped. For example,
        ' "a/=/123/" gives "123". Returns "" when "=/" is absent.
        p = InStr(linkurl, "=/")
        If p > 0 Then
            Dim s As String = Mid(linkurl, p + 2)
            Return Mid(s, 1, Len(s) - 1)
        Else
            Return ""
        End If
    End Function

    Private Function innerText(lst As String, ptn As String)
        ' Non-greedy, so only the first cell with this class is taken. A failed match returns an
        ' empty string. ptn is inserted into the pattern as it stands.
        Dim myRegex As String = "<td class=" & Chr(34) & ptn & Chr(34) & ">(?<hoge>.*?)</td>"
        Dim m As System.Text.RegularExpressions.Match
        Dim myR As New System.Text.RegularExpressions.Regex(myRegex, RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        m = myR.Match(lst)
        Return m.Groups("hoge").Value
    End Function

    Private Function urlLinkText(lst As String, ptn As String) As String()
        Dim rtn(1) As String, myRegex As String, m As System.Text.RegularExpressions.Match, myR As System.Text.RegularExpressions.Regex
        Dim s As String
        ' An empty ptn searches the whole block. Otherwise only the named cell is searched.
        If ptn <> "" Then
            s = innerText(lst, ptn)
        Else
            s = lst
        End If
        ' Returns the href and the anchor text of the first link. Both are empty when no link
        ' matches.
        myRegex = "<a href=" & Chr(34) & "(?<link>.*?)" & Chr(34) & ".*?>(?<song>.*?)</a>"
        myR = New System.Text.RegularExpressions.Regex(myRegex, RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        m = myR.Match(s)
        rtn(0) = m.Groups("link").Value
        rtn(1) = m.Groups("song").Value
        Return rtn
    End Function


    ''' <summary>
    ''' Callers split these rows on tabs, so a tab inside a field would shift the columns that
    ''' follow.
    ''' </summary>
    Private Const fmt As String = "{0}" & vbTab & "{1}" & vbTab & "{2}" & vbTab & "{3}"

    Private Function GetSongList(ByVal pg As Integer) As ArrayList
        Dim rtn As New ArrayList
        Dim m As System.Text.RegularExpressions.Match
        ' Each list_main block becomes one entry. The match stops at the first "</div>", so a
        ' block that contained another div would be cut short there.
        Dim myR As New System.Text.RegularExpressions.Regex("<div class=" & Chr(34) & "list_main" & Chr(34) & "(?<list>.*?)</div>", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        m = myR.Match(html)
        Do While m.Success
            Dim strs As String = m.Groups("list").Value
            ' Mode 0 gives id, song, artist and link; mode 1 gives artist, kana, song count and
            ' link; mode 2 gives id, song, the artist cell text and link. Any other value yields
            ' an empty list.
            Select Case pg
                Case 0  'song
                    Dim sng As String() = urlLinkText(strs, "song")
                    Dim abn As String() = urlLinkText(strs, "name")
                    rtn.Add(String.Format(fmt, GetID(sng(0)), sng(1), abn(1), sng(0)))
                Case 1  'artist
                    Dim art As String() = urlLinkText(strs, "")
                    rtn.Add(String.Format(fmt, art(1), innerText(strs, "kana"), innerText(strs, "n_tune"), art(0)))
                Case 2  'song(artist->songs)
                    Dim sng As String() = urlLinkText(strs, "song")
                    rtn.Add(String.Format(fmt, GetID(sng(0)), sng(1), innerText(strs, "name"), sng(0)))
            End Select
            m = m.NextMatch()
        Loop
        Return rtn
    End Function

    ''' <summary>
    ''' GetHttp prefixes this base to every relative path below, and only the relative part is kept
    ''' in nowURL.
    ''' </summary>
    Private Const MUSIC_ECLUB_URL As String = "http://www.music-eclub.com/pasokara/"

    ''' <summary>
    ''' The two text-search paths contain "params_0=20", which makes MakeRevNextURL join the page
    ''' number with "&amp;p=". The encoded search text is appended directly after "params_1=".
    ''' </summary>
    Private Const ARTIST_STR_URL As String = "search/song/?params_0=201&params_1="       '歌手（文字入力）
    Private Const SONG_STR_URL As String = "search/song/?params_0=202&params_1="         '曲（文字入力）
    Private Const ARTIST_WORD_URL As String = "search/artist/=/351/"                    'アーティスト名
    Private Const SONG_WORD_URL As String = "search/song/=/252/"                        '曲名

    Private Const RANKING_URL As String = "ranking/"    'ランキング

    Private Sub GetHttp(ByVal purl As String)
        Dim h As String, iStream As IO.Stream, objEncoding As System.Text.Encoding
        Dim objStreamReader As IO.StreamReader
        h = MUSIC_ECLUB_URL & purl
        ' The relative path is stored before the fetch, so it changes even when the request fails.
        nowURL = purl
        ' When the second-to-last character is ".", the last character is replaced by a space and
        ' "/" is appended. For example, "…A.B" becomes "…A. /".
        If Mid(h, h.Length - 1, 1) = "." Then
            Mid(h, h.Length - 1, 2) = ". "
            h = h & "/"
        End If

        Try
            Remocon.Cursor = System.Windows.Input.Cursors.Wait

            iStream = ie2.OpenRead(h)

            objEncoding = System.Text.Encoding.GetEncoding("EUC-JP")
            objStreamReader = New System.IO.StreamReader(iStream, objEncoding)
            ' The page is read as EUC-JP and HTML entities are decoded here, so the regex parsers
            ' match plain characters.
            html = WebUtility.HtmlDecode(objStreamReader.ReadToEnd)
            objStreamReader.Close()

        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
            ' On failure html becomes empty, so the parsers find no range text and no rows.
            html = ""
        End Try

        Remocon.Cursor = System.Windows.Input.Cursors.Arrow
    End Sub
#End Region

    Private Sub MainWindow_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        ' Static keeps the mode between key presses. F11 switches to a borderless maximized
        ' window, and Escape restores it only while that mode is on.
        Static F11Mode As Boolean = False

        If F11Mode And e.Key = Key.Escape Then
            Me.WindowStyle = WindowStyle.SingleBorderWindow
            Me.WindowState = WindowState.Normal
            F11Mode = False
        ElseIf F11Mode = False And e.Key = Key.F11 Then
            F11Mode = True
            Me.WindowStyle = WindowStyle.None
            Me.WindowState = WindowState.Maximized
        End If
    End Sub

    Private Sub Ranking_Click_1(sender As Object, e As Windows.RoutedEventArgs) Handles Button32.Click
        GetRanking()
        TabItem1.IsSelected = True
    End Sub

#Region "---コントローラー入力・送信処理"

    ''' <summary>
    ''' These Shared fields hold the last status received from the host. ChangeKeyTempo overwrites
    ''' all nine of them, and Button13 and Button200 read ReserveSongs and Repeat from here.
    ''' </summary>
    Private Shared tempo As Integer = 0                                        'テンポ
    Private Shared keyctl As Integer = 0                                       'キー
    Private Shared Repeat As Integer = 2                                       '繰り返し連続「0:全曲 1:1曲 2:なし
    Private Shared Guide As Integer = 0                                        'ガイドメロディー間隔「0:オフ 1:小 2:標準 3:大
    Private Shared kpGuide As Integer = 0                                      'キープレイ時のガイドメロディーステータス「0:オフ 1:ON'
    Private Shared SongPlay As Integer = 0                                     '演奏中かどうか「 0 ” 停止中 1 ” 演奏中
    Private Shared ScreenSize As Integer = 0                                   'スクリーンサイズ「0:通常 1:フルスクリーン
    Private Shared ReserveSongs As Integer = 0                                 '予約されている曲数
    Private Shared ServerMsg As Integer = 0                                    'サーバーメッセージ「0:セット 1:メニュー
    Private Shared songTitle As String = ""                                    'サーバー作成のウインドウタイトル
    Private Shared strMSG As String = Nothing                                  'サーバーから受信したメッセージを格納

    ''' <summary>
    ''' Both arrays have 21 entries, and index n pairs command number n with its label. The last
    ''' label is empty.
    ''' </summary>
    Private MrpCtlKey As String() = New String(20) {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20"}
    Private strMrpCtlKey As String() = New String(20) {"再生/一時停止", "停止", "曲送り", "曲戻し",
                                                "早送り", "早戻し", "ボリュームアップ", "ボリュームダウン",
                                                "キーアップ", "キーダウン", "テンポアップ", "テンポダウン",
                                                "ガイドメロディーOFF", "ガイドメロディー小", "ガイドメロディー標準", "ガイドメロディー大",
                                                "全曲リピート", "一曲リピート", "リピートなし", "フルスクリーン", ""}

    '****************************************************************************
    '*      ChangeKeyTempo
    '*
    '*      キー・テンポ処理
    '*
    '****************************************************************************
    Public Sub ChangeKeyTempo()
        Dim splmsg() As String

        ' The message must contain a comma and split into exactly nine fields, otherwise it is
        ' ignored. For example, "0,-2,2,1,2,0,3,0,Title" gives tempo 0, key -2, Repeat 2, Guide 1,
        ' SongPlay 2, ScreenSize 0, ReserveSongs 3 and ServerMsg 0. A title containing a comma
        ' makes ten fields, so that message is dropped.
        If InStr(strMSG, ",") <= 0 Then Exit Sub

        splmsg = Split(strMSG, ",")
        If splmsg.Length <> 9 Then Exit Sub

        tempo = Val(splmsg(0))
        keyctl = Val(splmsg(1))
        Repeat = Val(splmsg(2))
        Guide = Val(splmsg(3))
        SongPlay = Val(splmsg(4))
        ScreenSize = Val(splmsg(5))
        ReserveSongs = Val(splmsg(6))
        ServerMsg = Val(splmsg(7))
        songTitle = splmsg(8)

        Label2.Content = splmsg(0)
        Label4.Content = splmsg(1)

        ' SongPlay 0 or 1 shows the start caption and 2 or 3 shows the pause caption. Any other
        ' value leaves the button as it was.
        Select Case SongPlay
            Case -1
            Case 0, 1
                Button15.Content = "演奏開始"
                Button15.Foreground = Brushes.Cyan
            Case 2, 3
                Button15.Content = "一時停止"
                Button15.Foreground = Brushes.White
        End Select

        Select Case Repeat
            Case 0
                Button200.Content = "全曲" & vbCrLf & "リピート"
            Case 1
                Button200.Content = "１曲" & vbCrLf & "リピート"
            Case 2
                Button200.Content = "リピート" & vbCrLf & "なし"
        End Select

        ' The current guide-melody level is shown by moving keyboard focus to its button.
        Select Case Guide
            Case 0
                Button6.Focus()

            Case 1
                Button7.Focus()

            Case 2
                Button8.Focus()

            Case 3
                Button9.Focus()

        End Select

    End Sub

    Public Function Notified(ByVal str_MSG As String) As Boolean

        ' The message is passed through the shared strMSG field. Invoke runs ChangeKeyTempo on the
        ' window's dispatcher thread and waits for it to finish, so controls are touched only on
        ' that thread.
        strMSG = str_MSG            '受信したしたコマンドを保存
        Dispatcher.Invoke(New Action(AddressOf ChangeKeyTempo))

        Return True
    End Function

#End Region

    Private Sub OpenDocument()
        ' Button19, the import, is enabled only after a file has been chosen. Cancelling leaves it
        ' as it was.
        Dim ope As New Microsoft.Win32.OpenFileDialog        '開くダイアログオブジェクト作成

        '最初に表示するファイル名
        ope.FileName = "History"
        '最初に表示するファイルの種類（最初の/の前に書いたものが表示される）
        ope.DefaultExt = ".lst"
        '表示するファイルの種類（|で区切り，/の前に説明，後に拡張子を書く；複数指定可）
        ope.Filter = "MidRadio履歴 (.lst)|*.lst"

        '表示
        Dim r As Boolean = ope.ShowDialog()

        'OKボタンがクリックされたとき，選択されたファイル名を表示する
        If r Then
            Dim s As String = ope.FileName
            TextBox3.Text = s
            Button19.IsEnabled = True
        End If
    End Sub

    Private Sub Button18_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button18.Click
        OpenDocument()
    End Sub

    Private Function MidB(btBytes() As Byte, iStart As Integer, iByteSize As Integer) As String
        Dim retstr As String
        Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_JIS")

        ' Decodes iByteSize bytes starting at iStart as Shift_JIS. A range that runs past the
        ' array throws.
        retstr = sjisEnc.GetString(btBytes, iStart, iByteSize)

        Return retstr

    End Function

    ''' <summary>
    ''' Returns fieldLen bytes starting at pos, then advances to the next field. That field's
    ''' length is the byte one past the end of this field, minus 1, and it starts 9 bytes after
    ''' this field ends. Example: pos=50 and fieldLen=10 return bytes 50–59, read the length at
    ''' byte 61 and move to 69. Returns Nothing, without advancing, once that length byte would
    ''' lie past the end of the array.
    ''' </summary>
    Private Function NextPointStr(bs() As Byte, ByRef pos As Integer, ByRef fieldLen As Integer) As String
        Dim rtn As String = MidB(bs, pos, fieldLen)
        If pos + fieldLen + 1 < bs.Length Then
            Dim nextLen As Integer = Val(bs(pos + fieldLen + 1)) - 1
            pos = pos + fieldLen + 9
            fieldLen = nextLen
            Return rtn
        End If
        Return Nothing
    End Function

    Private Sub Button19_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button19.Click
        Dim bs As Byte() = System.IO.File.ReadAllBytes(TextBox3.Text)
        ' The first field length comes from the byte after iStart, minus 1, and the field itself
        ' starts 9 bytes after iStart. This is the same stepping NextPointStr uses.
        Dim iStart As Integer = 41, fieldLen As Integer = Val(bs(iStart + 1)) - 1, pos As Integer = iStart + 9
        Dim tm As DateTime = DateTime.Now, str, txt, mds1, mds2, key As String, cnt As Integer = 0
        Do
            Try
                str = NextPointStr(bs, pos, fieldLen)
                ' String comparison with Nothing also matches "", so an empty first field ends the
                ' import just as the end of the data does.
                If str = Nothing Then Exit Do
                ' The id is the text after the first "id=" in the first field, and the next two
                ' fields are the song and the artist.
                mds2 = Mid(str, InStr(str, "id=") + 3)
                mds1 = NextPointStr(bs, pos, fieldLen)
                txt = NextPointStr(bs, pos, fieldLen)
                ' Only records whose first field contains that fixed prefix are counted. Each
                ' accepted record is dated one second earlier than the one before it, so the file
                ' order becomes a descending time order.
                If InStr(str, "mrtps://www.music-eclub.com") > 0 Then
                    key = " " & mds2 & vbTab & mds1 & " （" & txt & "）"
                    dic_date(key) = CType(tm.AddSeconds(cnt), String)
                    cnt -= 1
                    If dic_cnt.ContainsKey(key) = False Then dic_cnt(key) = 0
                    dic_cnt(key) += 1
                End If
                ' Each record is eight fields, and these five are skipped to reach the next
                ' record's first field.
                NextPointStr(bs, pos, fieldLen)
                NextPointStr(bs, pos, fieldLen)
                NextPointStr(bs, pos, fieldLen)
                NextPointStr(bs, pos, fieldLen)
                NextPointStr(bs, pos, fieldLen)
            Catch ex As Exception
                Exit Do
            End Try
        Loop
        AddRirekiListView()
        MsgBox("MidRadio Playerの履歴を取込みました。", MsgBoxStyle.Information, "取込み完了")
    End Sub

#Region "漢字検索"
    Private Sub RadioButton2_Click(sender As Object, e As Windows.RoutedEventArgs) Handles RadioButton2.Click
        ' Switching search mode highlights the chosen option and re-runs the search with the
        ' current text.
        RadioButton1.Foreground = Brushes.Black
        RadioButton2.Foreground = Brushes.Gold
        StartTextMainKensaku()
    End Sub

    Private Sub RadioButton1_Click(sender As Object, e As Windows.RoutedEventArgs) Handles RadioButton1.Click
        RadioButton2.Foreground = Brushes.Black
        RadioButton1.Foreground = Brushes.Gold
        StartTextMainKensaku()
    End Sub

    Private Function GetKanaMoji(n As Integer) As String
        ' This is a linear reverse lookup that returns the first key with the given code, or
        ' Nothing.
        For Each ky As String In kana.Keys
            If kana(ky) = n Then Return ky
        Next
        Return Nothing
    End Function

    Private Function MakeRequestText(n As String, Optional delFlag As Boolean = False) As String
        Dim requestText As String = TextBlock2.Text
        If delFlag Then
            If requestText.Length > 0 Then
                requestText = Mid(requestText, 1, requestText.Length - 1)
            End If
        Else
            ' n must be in kana, which the caller checks first. A ゛ or ゜ on empty text, after a
            ' character that is not in the table, or producing a sum with no entry, leaves the
            ' text unchanged.
            If kana(n) = 100 Or kana(n) = 1000 Then
                If requestText.Length = 0 Then Return requestText
                Dim nowkey As String = Mid(requestText, requestText.Length, 1), kanax As Integer
                If Not kana.ContainsKey(nowkey) Then Return requestText
                kanax = kana(nowkey) + kana(n)
                If kana.ContainsValue(kanax) Then
                    ' The Mid statement replaces only the last character with the combined kana.
                    Mid(requestText, requestText.Length, 1) = GetKanaMoji(kanax)
                Else
                    Return requestText
                End If
            Else
                requestText = requestText & n
            End If
        End If
        Return requestText
    End Function

    ''' <summary>
    ''' The key is the part of the button name after "Button", and the value is "kana
    ''' label|alphanumeric label". An empty half hides the button in that mode.
    ''' </summary>
    Private KanaEisu As New Dictionary(Of String, String) From {
        {"101", "あ|1"},
        {"102", "い|A"},
        {"103", "う|K"},
        {"104", "え|U"},
        {"105", "お|"},
        {"106", "か|2"},
        {"107", "き|B"},
        {"108", "く|L"},
        {"109", "け|V"},
        {"110", "こ|"},
        {"111", "さ|3"},
        {"112", "し|C"},
        {"113", "す|M"},
        {"114", "せ|W"},
        {"115", "そ|"},
        {"116", "た|4"},
        {"117", "ち|D"},
        {"118", "つ|N"},
        {"119", "て|X"},
        {"120", "と|"},
        {"121", "な|5"},
        {"122", "に|E"},
        {"123", "ぬ|O"},
        {"124", "ね|Y"},
        {"125", "の|"},
        {"126", "は|6"},
        {"127", "ひ|F"},
        {"128", "ふ|P"},
        {"129", "へ|Z"},
        {"130", "ほ|"},
        {"131", "ま|7"},
        {"132", "み|G"},
        {"133", "む|Q"},
        {"134", "め|"},
        {"135", "も|"},
        {"136", "や|8"},
        {"137", "ゆ|H"},
        {"138", "よ|R"},
        {"141", "ら|9"},
        {"142", "り|I"},
        {"143", "る|S"},
        {"144", "れ|"},
        {"145", "ろ|"},
        {"146", "わ|0"},
        {"147", "を|J"},
        {"148", "ん|T"},
        {"20", "ぁ|"},
        {"21", "ぃ|"},
        {"22", "ぅ|"},
        {"23", "ぇ|"},
        {"24", "ぉ|"},
        {"25", "ゃ|"},
        {"26", "ゅ|"},
        {"27", "ょ|"},
        {"28", "ー|"},
        {"29", "っ|"},
        {"34", "゛|"},
        {"35", "゜|"}}

    ''' <summary>
    ''' True means kana mode, which is the layout at startup.
    ''' </summary>
    Private KanaFlag As Boolean = True

    Private Sub ChangeKeyMoji(p As Integer)
        Dim btn As Button
        Dim nowkey As String
        Dim t() As String
        ' Acts only when switching to the other mode, with p 0 for kana and 1 for alphanumeric.
        ' For example, in alphanumeric mode Button101 shows "1" and Button105 is hidden.
        If (p = 0 And KanaFlag = False) Or (p = 1 And KanaFlag = True) Then
            For Each btn In Me.btn
                ' "Button" is six characters long, so the name from character 7 is the KanaEisu
                ' key, for example "101".
                nowkey = Mid(btn.Name, 7)
                t = KanaEisu(nowkey).Split("|")
                If t(p) <> "" Then
                    btn.Visibility = Visibility.Visible
                    btn.Content = t(p)
                Else
                    btn.Visibility = Visibility.Hidden
                End If
            Next
            KanaFlag = (p = 0)
        Else
            Exit Sub
        End If
    End Sub

    Private Sub Button31_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button31.Click
        ChangeKeyMoji(0)
    End Sub

    Private Sub Button30_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button30.Click
        ChangeKeyMoji(1)
    End Sub

    Private Sub Button14_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button14.Click
        If TextBlock2.Text.Length > 0 Then
            TextBlock2.Text = Mid(TextBlock2.Text, 1, TextBlock2.Text.Length - 1)
            ' Deleting does not re-search. Once the text falls below the auto-search length, the
            ' hit count is greyed and reset to "0".
            If TextBlock2.Text.Length < Slider1.Value Or Slider1.Value = 0 Then
                TextBlock3.Foreground = Brushes.Gray
                TextBlock3.Text = "0"
            End If
        End If
    End Sub

    Private Sub Button33_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button33.Click
        If TextBlock2.Text.Length = 0 Then Exit Sub

        ' An explicit search is needed only when auto-search did not run, that is, when the text
        ' is shorter than Slider1 or Slider1 is 0. The results tab is selected either way.
        If TextBlock2.Text.Length < Slider1.Value Or Slider1.Value = 0 Then
            TextBox1.Cursor = System.Windows.Input.Cursors.Wait
            MakeKensakuListView(TextBlock2.Text)
            pgANow = 1
            SearchResultList_AddItem(ListView1)
            TextBox1.Cursor = System.Windows.Input.Cursors.Arrow
        End If
        TabItem1.IsSelected = True
    End Sub
#End Region

#Region "---ユーザーインターフェア制御処理"
    Private Sub TabItem_PreviewMouseUp(sender As Object, e As MouseButtonEventArgs) Handles TabItem1.PreviewMouseUp, TabItem2.PreviewMouseUp, TabItem3.PreviewMouseUp, TabItem4.PreviewMouseUp
        ' Resets all four tabs to black, then marks the clicked one.
        TabItem1.Foreground = Brushes.Black
        TabItem2.Foreground = Brushes.Black
        TabItem3.Foreground = Brushes.Black
        TabItem4.Foreground = Brushes.Black
        sender.Foreground = Brushes.LimeGreen
    End Sub

#End Region
End Class
