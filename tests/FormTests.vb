' The selection checks, the grid, the column boxes, 出力先, 適用 and 閉じる.
Public Class FormTests

	' What the host prints of the drawing's models when nothing was written.
	Private Const Untouched As String = "Model|/m/P-1.SLDPRT|SaveFlag|False
Prop|/m/P-1.SLDPRT||材質|SUS304
Prop|/m/P-1.SLDPRT||備考|旧
Model|/m/B-6.SLDPRT|SaveFlag|False
Model|/m/B-6L.SLDPRT|SaveFlag|False
Model|/m/N-6.SLDPRT|SaveFlag|False
Prop|/m/N-6.SLDPRT|Std|材質|SS400"

	''' <summary>
	''' Each case swaps one drawing line for a value the checks refuse: selection type 0 or 97
	''' instead of 98, table type 1 instead of 2, or header style 0 instead of 1.
	''' </summary>
	<Theory>
	<InlineData("Select|98", "Select|0", "部品表プロパティ登録ツール:部品表を選択してからツールを実行して下さい")>
	<InlineData("Select|98", "Select|97", "部品表プロパティ登録ツール:選択した場所が違います。" & vbCrLf & "デザインツリーの部品表ではなくて" & vbCrLf & "部品表のテーブルを選択してからツールを実行して下さい")>
	<InlineData("TableType|2", "TableType|1", "部品表プロパティ登録ツール:このテーブルは部品表ではありません。" & vbCrLf & "部品表を選択してから再度ツールを実行して下さい")>
	<InlineData("HeaderStyle|1", "HeaderStyle|0", "部品表プロパティ登録:この部品表はタイトルがない為、ツールの実行が出来ません。")>
	Public Sub EachWrongSelectionHasItsMessageAndClosesTheForm(ByVal Line As String, ByVal WrongLine As String, ByVal Message As String)
		' The first Yes answers the confirmation that every run opens with, so Messages(1) is the
		' refusal that OK then closes.
		Run(Drawing.Replace(Line, WrongLine), 1, Ini, Answer("Yes"), Answer("OK"))

		Assert.Equal(Message, Messages(1))
	End Sub

	<Theory>
	<InlineData(1)>
	<InlineData(2)>
	Public Sub TheGridShowsTheTableWithItsTitleOnTopOrAtTheBottom(ByVal HeaderStyle As Integer)
		' With style 2 the title row moves to the end of the rows, so the table has its title at
		' the bottom; the grid is expected to look the same either way.
		Dim Lines As List(Of String) = Drawing.Replace("HeaderStyle|1", "HeaderStyle|" & HeaderStyle).Split(ControlChars.Lf).ToList()
		If HeaderStyle = 2 Then
			Dim Title As String = Lines.First(Function(Line) Line.StartsWith("Row|"))
			Lines.Remove(Title)
			Lines.Add(Title)
		End If
		Dim Shown As String = Nothing

		' Mono's grid inserts each checkbox of row 0 before the cell that it should replace, so that row
		' has more cells than columns.
		Run(String.Join(vbLf, Lines), 1, Ini, Answer("Yes"),
			OnForm(Sub(Form)
					   ' Label2 carries the table annotation's name, BOM1 as the driver passes it.
					   Shown = Form.Label2.Text & vbLf &
						   String.Join("|", Form.DataGridView1.Columns.Cast(Of DataGridViewColumn).Select(Function(Column) Column.HeaderText & If(Column.Visible, "", "(hidden)"))) & vbLf &
						   String.Join(vbLf, Form.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(Row) String.Join("|", Row.Cells.Cast(Of DataGridViewCell).Take(Form.DataGridView1.ColumnCount).Select(Function(Cell) Cell.Value))))
					   Form.Close()
				   End Sub))

		' Row 0 holds the column checkboxes, all ticked at first, with nothing under 出力先 or パス;
		' B-6 lists two models, so its row appears once per path.
		Assert.Equal("BOM1
品番|品名|材質|備考|出力先|パス(hidden)
True|True|True|True||
P-1|プレート|SS400||ﾕｰｻﾞｰ定義|/m/P-1.SLDPRT
B-6|ボルト|SCM435|黒染め|ﾕｰｻﾞｰ定義|/m/B-6.SLDPRT
B-6|ボルト|SCM435|黒染め|ﾕｰｻﾞｰ定義|/m/B-6L.SLDPRT
N-6|ナット|S45C||ﾕｰｻﾞｰ定義|/m/N-6.SLDPRT", Shown)
	End Sub

	<Fact>
	Public Sub ApplyIsDisabledWhileNoColumnIsChecked()
		Dim Seen As New List(Of Object)

		Run(Drawing, 1, Ini, Answer("Yes"),
			OnForm(Sub(Form)
					   ' Clicking all four checkboxes unticks every column and disables Apply;
					   ' ticking column 2 again enables it.
					   For Column As Integer = 0 To 3
						   Click(Form, Column, 0)
					   Next
					   Seen.Add(Form.Button1.Enabled)
					   Click(Form, 2, 0)
					   Seen.Add(Form.Button1.Enabled)
					   Seen.AddRange(Form.DataGridView1.Rows(0).Cells.Cast(Of DataGridViewCell).Take(4).Select(Function(Cell) Cell.Value))
					   Form.Close()
				   End Sub))

		' The expected values are Apply off, Apply on, then row 0 reading False, False, True,
		' False.
		Assert.Equal(New Object() {False, True, False, False, True, False}, Seen)
	End Sub

	<Fact>
	Public Sub TargetIsSetOnTheSelectedRowsButNeverOnRowZero()
		Dim Targets() As Object = Nothing

		Run(Drawing, 1, Ini, Answer("Yes"),
			OnForm(Sub(Form)
					   ' Only rows 0 and 2 are selected when the combo box changes.
					   Form.DataGridView1.ClearSelection()
					   Form.DataGridView1.Rows(0).Selected = True
					   Form.DataGridView1.Rows(2).Selected = True
					   ' Index 1 is ｺﾝﾌｨｷﾞｭﾚｰｼｮﾝ特有; row 2 takes it, but row 0 keeps its blank
					   ' target because it is the checkbox row.
					   Form.ComboBox1.SelectedIndex = 1
					   Targets = Form.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(Row) Row.Cells(4).Value).ToArray()
					   Form.Close()
				   End Sub))

		Assert.Equal({"", "ﾕｰｻﾞｰ定義", "ｺﾝﾌｨｷﾞｭﾚｰｼｮﾝ特有", "ﾕｰｻﾞｰ定義", "ﾕｰｻﾞｰ定義"}, Targets)
	End Sub

	<Theory>
	<InlineData(True)>
	<InlineData(False)>
	Public Sub ApplyWritesTheCheckedColumnsAndSavesTheSettings(ByVal IsBlank As Boolean)
		' After the form step, Yes confirms the write and OK closes the box that follows.
		Dim Report As String = Run(Drawing, 1, Ini, Answer("Yes"),
			OnForm(Sub(Form)
					   ' This unticks 品名, so no model gets a 品名 property.
					   Click(Form, 1, 0)
					   Form.DataGridView1.ClearSelection()
					   ' Row 4 is N-6, whose table row references configuration Big, so its values
					   ' go to Big rather than to the file.
					   Form.DataGridView1.Rows(4).Selected = True
					   Form.ComboBox1.SelectedIndex = 1
					   ' When true, a blank cell empties the property: P-1's 備考 becomes "" and N-6
					   ' gets an empty 備考; when false, 旧 stays and nothing empty is added.
					   Form.CheckBox2.Checked = IsBlank
					   Form.Left = 130
					   Form.Button1.PerformClick()
				   End Sub),
			Answer("Yes"), Answer("OK"))

		Dim Blank As String = If(IsBlank, "", "旧")
		' Every written model gets SaveFlag True; P-1's SUS304 is replaced by the table's SS400,
		' and N-6's Std property stays as it was.
		Assert.Equal($"Model|/m/P-1.SLDPRT|SaveFlag|True
Prop|/m/P-1.SLDPRT||材質|SS400
Prop|/m/P-1.SLDPRT||備考|{Blank}
Prop|/m/P-1.SLDPRT||品番|P-1
Model|/m/B-6.SLDPRT|SaveFlag|True
Prop|/m/B-6.SLDPRT||品番|B-6
Prop|/m/B-6.SLDPRT||材質|SCM435
Prop|/m/B-6.SLDPRT||備考|黒染め
Model|/m/B-6L.SLDPRT|SaveFlag|True
Prop|/m/B-6L.SLDPRT||品番|B-6
Prop|/m/B-6L.SLDPRT||材質|SCM435
Prop|/m/B-6L.SLDPRT||備考|黒染め
Model|/m/N-6.SLDPRT|SaveFlag|True
Prop|/m/N-6.SLDPRT|Std|材質|SS400
Prop|/m/N-6.SLDPRT|Big|品番|N-6
Prop|/m/N-6.SLDPRT|Big|材質|S45C{If(IsBlank, vbLf & "Prop|/m/N-6.SLDPRT|Big|備考|", "")}".Replace("|", vbTab), Report.TrimEnd(ControlChars.Lf))
		' Left comes back as 130 from the move, Top stays 80, and IsBlank is written as True or
		' False.
		Assert.Equal($"[BOMPropSet]
Left=130
Top=80
IsBlank={IsBlank}
", IniAfter)
	End Sub

	<Fact>
	Public Sub ApplyGoesOnPastAModelThatIsNotOpenAndNamesIt()
		' B-6.SLDPRT is listed but closed; the third box names it, yet N-6 is still written.
		Dim Report As String = Run(Drawing & vbLf & "Closed|/m/B-6.SLDPRT", 1, Ini, Answer("Yes"), OnForm(Sub(Form) Form.Button1.PerformClick()), Answer("Yes"), Answer("OK"))

		Assert.Equal("部品表プロパティ登録:次のモデルにはプロパティを登録できませんでした。" & vbCrLf & "/m/B-6.SLDPRT", Messages(2))
		Assert.Contains("Prop|/m/N-6.SLDPRT||品番|N-6".Replace("|", vbTab), Report)
	End Sub

	<Fact>
	Public Sub ApplyAnsweredNoWritesNothing()
		' After No to the write confirmation the form stays open, so the last step closes it.
		Dim Report As String = Run(Drawing, 1, Ini, Answer("Yes"), OnForm(Sub(Form) Form.Button1.PerformClick()), Answer("No"), Sub(Form) Form.Close())

		Assert.Equal(Untouched.Replace("|", vbTab), Report.TrimEnd(ControlChars.Lf))
		Assert.Equal(Ini, IniAfter)
	End Sub

	<Fact>
	Public Sub CloseWritesNothing()
		' Button2 is 閉じる and needs no further answer.
		Dim Report As String = Run(Drawing, 1, Ini, Answer("Yes"), OnForm(Sub(Form) Form.Button2.PerformClick()))

		Assert.Equal(Untouched.Replace("|", vbTab), Report.TrimEnd(ControlChars.Lf))
		Assert.Equal(Ini, IniAfter)
	End Sub

End Class
