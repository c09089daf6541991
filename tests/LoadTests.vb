' The session check and Setup.ini, as Form8 loads.
Public Class LoadTests

	<Theory>
	<InlineData(0, False)>
	<InlineData(1, True)>
	<InlineData(2, False)>
	Public Sub OnlyOneSolidWorksSessionLetsTheFormGoOn(ByVal Sessions As Integer, ByVal GoesOn As Boolean)
		Run(Drawing, Sessions, Ini, Answer("Yes"), If(GoesOn, Sub(Form) Form.Close(), Answer("OK")))

		Assert.Equal(If(GoesOn, {}, {"SolidWorksｾｸｼｮﾝ"}), Messages.Skip(1).Select(Function(Message) Message.Split(":"c)(0)))
	End Sub

	<Fact>
	Public Sub MissingSetupIniClosesTheForm()
		Run(Drawing, 1, Nothing, Answer("Yes"), Answer("OK"))

		Assert.Equal("部品表プロパティ登録:iniファイルが見つかりません。ツールを再インストールして下さい", Messages(1))
	End Sub

	<Theory>
	<InlineData("[BOMPropSet]
Left=120
Top=80
IsBlank=False", 120, 80, False)>
	<InlineData("[BOMPropSet]", 50, 50, True)>
	Public Sub SetupIniPlacesTheFormAndSetsIsBlank(ByVal Setup As String, ByVal Left As Integer, ByVal Top As Integer, ByVal IsBlank As Boolean)
		Dim Seen() As Object = Nothing

		Run(Drawing, 1, Setup, Answer("Yes"), OnForm(Sub(Form) Seen = {Form.Left, Form.Top, Form.CheckBox2.Checked}), Sub(Form) Form.Close())

		Assert.Equal({Left, Top, IsBlank}, Seen)
	End Sub

End Class
