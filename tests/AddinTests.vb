Imports SolidWorks.Interop.sldworks

' The host loads the add-in, its menu command opens Form8, No closes it, and it unloads.
Public Class AddinTests

	<Fact>
	Public Sub MenuCommandOpensFormAndNoClosesIt()
		Dim Held As SldWorks = Nothing

		Dim Report As String = Run(Drawing, 1, Ini, Sub(Box) Held = Ckit.swApplication, Answer("No"))

		Assert.NotNull(Held)
		Assert.Equal({"部品表プロパティ登録ツール:本ツールは共通部品に影響を及ぼす可能性があります。" & vbCrLf & "ツールを実行しますか？"}, Messages)
		Assert.Null(Ckit.swApplication)
		Assert.DoesNotContain("True", Report)
	End Sub

End Class
