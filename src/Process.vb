'2重起動チェック用：指定した名前で起動しているﾌﾟﾛｾｽの数を返す（停止はしない）
Friend Class Process

	Friend Shared Function ProcessStop(ByVal ProcessName As String) As Integer
		Return System.Diagnostics.Process.GetProcessesByName(ProcessName).Length
	End Function

End Class
