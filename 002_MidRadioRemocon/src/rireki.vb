''' <summary>
''' One row of the history grid (DataGrid1). Count and date are typed, so sorting those
''' columns orders by number and by time.
''' </summary>
Public Class rireki
    Public Property song As String
    Public Property artist As String
    Public Property count As Integer
    Public Property lastdate As Date
    Public Property id As String

    Public Sub New(song As String, artist As String, count As Integer, lastdate As Date, id As String)
        Me.song = song
        Me.artist = artist
        Me.count = count
        Me.lastdate = lastdate
        Me.id = id
    End Sub
End Class
