'2重起動チェック用：指定した名前で起動しているﾌﾟﾛｾｽの数を返す
Friend Class Process

	Friend Shared Function ProcessCount(ByVal ProcessName As String) As Integer
		' The name is given without extension; none running gives zero.
		Return System.Diagnostics.Process.GetProcessesByName(ProcessName).Length
	End Function

End Class
