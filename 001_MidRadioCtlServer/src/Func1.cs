namespace MidRadioCtlServer
{
	//受信したメッセージを通知するデリゲート
	//戻り値が True なら送信元を登録し、False なら削除する
	public delegate bool Func1(string str);
}
