Imports System.IO
Imports System.Reflection

' Runs the add-in in the SolidWorks host stand-in as a user would: a timer takes one step a tick
' on the newest open form, a message box or Form8, once it shows.
Friend Module Driver

	Friend ReadOnly IniFile As String = Path.Combine(Path.GetDirectoryName(GetType(Ckit).Assembly.Location), "Setup.ini")
	Friend Const Ini As String = "[BOMPropSet]
Left=120
Top=80
IsBlank=true
"
	' A drawing file for the host, | standing for a tab: title on top, a row with two models, blank cells,
	' old values, and a model whose row references a configuration other than its active one (Std).
	Friend Const Drawing As String = "Select|98
TableType|2
HeaderStyle|1
Row|品番|<FONT color=0x00000000>品名|材質|備考
Row|P-1|プレート|SS400|
Model|/m/P-1.SLDPRT|Default
Prop|/m/P-1.SLDPRT||材質|SUS304
Prop|/m/P-1.SLDPRT||備考|旧
Row|B-6|ボルト|SCM435|黒染め
Model|/m/B-6.SLDPRT|M6
Model|/m/B-6L.SLDPRT|M6
Row|N-6|ナット|S45C|
Prop|/m/N-6.SLDPRT|Std|材質|SS400
Model|/m/N-6.SLDPRT|Big"

	' The caption and text of each message box answered, in order, and Setup.ini as the run left it.
	Friend Messages As New List(Of String)
	Friend IniAfter As String

	Private ReadOnly Session As String = Path.Combine(Path.GetTempPath(), "SLDWORKS")

	' Runs the host on the drawing with Setup.ini (Nothing: none, put back after) and that many other
	' processes named SLDWORKS; answers what the host prints once every step is taken.
	Friend Function Run(ByVal Drawing As String, ByVal Sessions As Integer, ByVal Ini As String, ByVal ParamArray Steps() As Action(Of Form)) As String
		Dim Original As String = File.ReadAllText(IniFile)
		Dim Fakes As New List(Of Diagnostics.Process)
		Dim Pending As New Queue(Of Action(Of Form))(Steps)
		Dim Failure As Exception = Nothing
		Dim Ticks As Integer = 0
		Dim Busy As Boolean = False
		Dim Timer As New Timer With {.Interval = 50}
		Dim Report As String

		If Ini Is Nothing Then File.Delete(IniFile) Else File.WriteAllText(IniFile, Ini)
		If Not File.Exists(Session) Then File.Copy("/bin/sleep", Session)
		For Count As Integer = 1 To Sessions
			Fakes.Add(Diagnostics.Process.Start(Session, "600"))
		Next
		Messages.Clear()
		AddHandler Timer.Tick,
			Sub()
				Ticks += 1
				Dim Newest As Form = Application.OpenForms.Cast(Of Form).LastOrDefault()
				If Newest Is Nothing OrElse Busy OrElse Not Newest.Visible Then Return
				If Ticks > 400 Then
					If Failure Is Nothing Then Failure = New TimeoutException(Newest.Text & " stayed open")
					Newest.Close()
				ElseIf Pending.Count > 0 Then
					Dim Act As Action(Of Form) = Pending.Dequeue()
					Busy = True
					' Run outside the tick, so that a step may open a modal dialog that later ticks answer.
					Newest.BeginInvoke(
						Sub()
							Busy = False
							Try
								Act(Newest)
							Catch ex As Exception
								If Failure Is Nothing Then Failure = ex
							End Try
						End Sub)
				End If
			End Sub
		Timer.Start()
		Try
			Report = Host.Run(GetType(Ckit).Assembly.Location, Drawing.Replace("|", vbTab).Split(ControlChars.Lf), "BOM1")
		Finally
			Timer.Dispose()
			For Each Fake As Diagnostics.Process In Fakes
				Fake.Kill()
				Fake.WaitForExit()
			Next
			IniAfter = If(File.Exists(IniFile), File.ReadAllText(IniFile), Nothing)
			File.WriteAllText(IniFile, Original)
		End Try
		If Failure IsNot Nothing Then Throw New Exception("A step failed", Failure)
		Assert.Empty(Pending)
		Return Report
	End Function

	' Answers the message box with the button of that text, noting its caption and text.
	Friend Function Answer(ByVal ButtonText As String) As Action(Of Form)
		Return Sub(Box)
				   Messages.Add(Box.Text & ":" & Box.GetType().GetProperty("UIAMessage", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box))
				   Box.Controls.OfType(Of Button).First(Function(B) B.Text = ButtonText).PerformClick()
			   End Sub
	End Function

	' A click on the grid's cell, as the grid raises it.
	Friend Sub Click(ByVal Form As Form8, ByVal Column As Integer, ByVal Row As Integer)
		GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form.DataGridView1, {New DataGridViewCellEventArgs(Column, Row)})
	End Sub

	' A step on Form8.
	Friend Function OnForm(ByVal Act As Action(Of Form8)) As Action(Of Form)
		Return Sub(Form) Act(DirectCast(Form, Form8))
	End Function

End Module
