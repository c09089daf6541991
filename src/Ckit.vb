Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swpublished

'SolidWorksが読み込むｱﾄﾞｲﾝ：部品表プロパティ登録のﾒﾆｭｰを登録し、選ばれるとForm8を開く
Public Class Ckit
	Implements ISwAddin

	Public Shared swApplication As SldWorks = Nothing

	Public Function ConnectToSW(ByVal ThisSW As Object, ByVal Cookie As Integer) As Boolean Implements ISwAddin.ConnectToSW
		swApplication = ThisSW
		' The host later calls the menu command by name on the object registered here, so
		' BOMPropSet has to be a public method of this instance.
		swApplication.SetAddinCallbackInfo(0, Me, Cookie)
		'3：図面ﾄﾞｷｭﾒﾝﾄ
		swApplication.AddMenuItem2(3, Cookie, "部品表プロパティ登録", -1, "BOMPropSet", "", "")
		Return True
	End Function

	Public Function DisconnectFromSW() As Boolean Implements ISwAddin.DisconnectFromSW
		' The field is shared, so clearing it on unload leaves no host reference for the next
		' Form8.
		swApplication = Nothing
		Return True
	End Function

	Public Sub BOMPropSet()
		Dim frm As New Form8
		' ShowDialog blocks the menu command until Form8 closes.
		frm.ShowDialog()
	End Sub

End Class
