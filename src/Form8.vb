' Copies values from a selected bill-of-materials table in the active SolidWorks document into the
' custom properties of each model listed in it. On load the form asks for confirmation, checks the
' SLDWORKS process count, and reads window position and the blank-value option from Setup.ini
' beside the assembly. It then checks the selection and calls TableAnno, which fills
' DataGridView1: row 0 is a row of checkboxes choosing which columns to write, followed by one row
' per model path of each table row, each with a target column, a hidden path column and the table
' row index in Tag. ComboBox1 sets the target of the selected rows, and CellClick toggles the
' checkboxes and enables Button1 only while at least one column is checked. Button1 saves the
' settings, writes each checked column to either file-level or configuration properties, and
' reports the models that failed; it relies on swSelectedBOMTableAnno, which only TableAnno sets.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports System.IO
Imports System.Text
Imports SolidWorks.Interop.swpublished

Partial Public Class Form8

	''' <summary>
	''' Fills the StringBuilder with the key's value, or with the default when the key is missing;
	''' used here to read IsBlank.
	''' </summary>
	Declare Auto Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias "GetPrivateProfileString" _
				   (ByVal lpAppName As String, _
					ByVal lpKeyName As String, _
					ByVal lpDefault As String, _
					ByVal lpReturnedString As System.Text.StringBuilder, _
					ByVal nSize As Integer, _
					ByVal lpFileName As String) As Integer

	''' <summary>
	''' Button1 uses this to store Left, Top and IsBlank under section BOMPropSet, with VB
	''' converting the numbers and the Boolean to text.
	''' </summary>
	<DllImport("KERNEL32.DLL", EntryPoint:="WritePrivateProfileString")> _
	Public Shared Function WritePrivateProfileString _
					(ByVal lpAppName As String, _
					 ByVal lpKeyName As String, _
					 ByVal lpString As String, _
					 ByVal lpFileName As String) As Integer
	End Function

	''' <summary>
	''' Returns nDefault when the key is missing or not numeric, so a fresh ini puts the form at
	''' 50,50.
	''' </summary>
	Declare Auto Function GetPrivateProfileInt Lib "KERNEL32.DLL" Alias "GetPrivateProfileInt" _
					(ByVal lpAppName As String, _
					 ByVal lpKeyName As String, _
					 ByVal nDefault As Integer, _
					 ByVal lpFileName As String) As Integer

	Declare Auto Function GetPrivateProfileSection Lib "KERNEL32.DLL" Alias "GetPrivateProfileSection" _
					(ByVal appName As String, _
					 ByVal returnedString As String, _
					 ByVal bufferSize As Integer, _
					 ByVal fileName As String) As Integer

	''' <summary>
	''' Set in Load to Setup.ini in the assembly folder; Button1 writes the settings back to the
	''' same file.
	''' </summary>
	Friend iniFile As String = Nothing
	Friend AppPath As String = Nothing

	''' <summary>
	''' Obtained in Load; Button1 uses it to find each listed model among the open documents by
	''' path.
	''' </summary>
	Friend swApp As SldWorks = Nothing
	Friend swObj As Object = Nothing
	Friend swModel As ModelDoc2 = Nothing
	Friend swBomFeat As BomFeature
	Friend swFeat As Feature
	Friend column As DataGridViewComboBoxColumn = New DataGridViewComboBoxColumn
	''' <summary>
	''' Saved window position read from the ini in Load and applied before the form is shown.
	''' </summary>
	Friend Loc_X As Integer
	Friend Loc_Y As Integer
	''' <summary>
	''' Number of table columns; the grid adds the target column at this index and the hidden path
	''' column one after it.
	''' </summary>
	Friend TotalNumColumn As Integer
	Friend TotalNumRow As Integer
	''' <summary>
	''' Set by TableAnno; Button1 passes each row's Tag to it to find that table row's components.
	''' </summary>
	Dim swSelectedBOMTableAnno As BomTableAnnotation
	Friend CurRow As Integer
	Friend CurCol As Integer

	''' <summary>
	''' Each failed check shows a message, closes the form and exits, so the later setup steps never
	''' run.
	''' </summary>
	Private Sub Form8_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		'----------------------------------------注意書きMessage----------------------------------------

		Try
			' The default button is No, so pressing Enter cancels; an exception here is swallowed
			' and loading goes on.
			Dim mess As Integer = MessageBox.Show( _
					   "本ツールは共通部品に影響を及ぼす可能性があります。" & ControlChars.CrLf &
					   "ツールを実行しますか？",
					   "部品表プロパティ登録ツール",
					   MessageBoxButtons.YesNo,
					   MessageBoxIcon.Question,
					   MessageBoxDefaultButton.Button2,
					   MessageBoxOptions.DefaultDesktopOnly)

			If mess = DialogResult.No Then
				Me.Close()
				Exit Sub
			End If
		Catch ex As Exception
		End Try

		'----------------------------------------2重起動（ｾｸｼｮﾝ）チェック----------------------------------------

		'2重起動チェック
		Dim Cnt As Integer = 1

		' Only a count of exactly one goes on; zero or several running sessions close the form.
		Cnt = Process.ProcessCount("SLDWORKS")

		If (Cnt > 1 Or Cnt <= 0) Then
			MessageBox.Show(
				"このﾏｼﾝで複数 SolidWorksｾｸｼｮﾝが起動されています。" & ControlChars.CrLf & _
				 "SolidWorksｾｸｼｮﾝを確認してください。",
				 "SolidWorksｾｸｼｮﾝ",
				  MessageBoxButtons.OK,
				  MessageBoxIcon.Error,
				  MessageBoxDefaultButton.Button1,
				  MessageBoxOptions.DefaultDesktopOnly)
			Me.Close()
			Exit Sub
		End If

		'================================================================================
		' ｿﾌﾄﾌｫﾙﾀﾞの取得
		' AppPath：ｿﾌﾄのﾌｫﾙﾀﾞ
		' iniFile：iniﾌｫﾙﾀﾞ
		'================================================================================

		'---App Path---
		AppPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
		iniFile = AppPath + "\Setup.ini"

		Dim FileCheck As Boolean
		FileCheck = File.Exists(iniFile)

		If (FileCheck = False) Then
			MessageBox.Show(
				"iniファイルが見つかりません。ツールを再インストールして下さい",
				"部品表プロパティ登録",
				MessageBoxButtons.OK,
				MessageBoxIcon.Error,
				MessageBoxDefaultButton.Button1,
				MessageBoxOptions.DefaultDesktopOnly)

			Me.Close()
			Exit Sub
		End If

		'----------------------------------------- ｲﾝｽﾄｰﾙ先の取得&読込 --------------------------------------

		Loc_X = GetPrivateProfileInt("BOMPropSet", "Left", 50, iniFile)
		Loc_Y = GetPrivateProfileInt("BOMPropSet", "Top", 50, iniFile)

		Dim strChk As New System.Text.StringBuilder(1024)
		' A missing key reads as "true", so blank cells are written unless the user turned the
		' option off.
		GetPrivateProfileString("BOMPropSet", "IsBlank", "true", strChk, strChk.Capacity, iniFile)
		CheckBox2.Checked = TF(strChk.ToString())

		FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
		MaximizeBox = False
		MinimizeBox = False

		Me.Top = Loc_Y
		Me.Left = Loc_X

		Button1.Enabled = True
		Button2.Enabled = True

		' The texts of these items are what Button1 compares the target cell against; index 0
		' picks file-level properties.
		ComboBox1.Items.Add("ﾕｰｻﾞｰ定義")
		ComboBox1.Items.Add("ｺﾝﾌｨｷﾞｭﾚｰｼｮﾝ特有")
		ComboBox1.SelectedIndex = 0

		' A failure here leaves swModel Nothing. The next block then throws at its first use, and
		' asks for the table as when nothing is selected.
		Try
			swApp = Ckit.swApplication
			swModel = swApp.ActiveDoc
		Catch ex As Exception
		End Try

		Try
			Dim swSelMgr As Object = Nothing
			Dim SelType1 As Long
			Dim swTableAnno As TableAnnotation
			Dim SelType2 As Long
			Dim swAnno As Annotation
			Dim AnnoName As String = Nothing

			swSelMgr = swModel.SelectionManager
			SelType1 = swSelMgr.GetSelectedObjectType3(1, -1)

			' Only type 98 goes on; type 97 gets the message asking for the table itself rather
			' than the tree entry, and any other value goes to AskForBomTable.
			If SelType1 = 98 Then
			ElseIf SelType1 = 97 Then
				MessageBox.Show(
				   "選択した場所が違います。" & ControlChars.CrLf & _
				   "デザインツリーの部品表ではなくて" & ControlChars.CrLf & _
				   "部品表のテーブルを選択してからツールを実行して下さい",
				   "部品表プロパティ登録ツール",
				   MessageBoxButtons.OK,
				   MessageBoxIcon.Information,
				   MessageBoxDefaultButton.Button1,
				   MessageBoxOptions.DefaultDesktopOnly)
				Me.Close()
				Exit Sub
			Else
				AskForBomTable()
				Exit Sub
			End If

			' The selected table's own type must be 2, or the form tells the user it is not a BOM
			' and closes.
			swTableAnno = swSelMgr.GetSelectedObject6(1, -1)
			SelType2 = swTableAnno.Type

			If SelType2 = 2 Then
			Else
				MessageBox.Show(
				   "このテーブルは部品表ではありません。" & ControlChars.CrLf & _
				   "部品表を選択してから再度ツールを実行して下さい",
				   "部品表プロパティ登録ツール",
				   MessageBoxButtons.OK,
				   MessageBoxIcon.Information,
				   MessageBoxDefaultButton.Button1,
				   MessageBoxOptions.DefaultDesktopOnly)
				Me.Close()
				Exit Sub
			End If

			swAnno = swTableAnno.GetAnnotation()
			AnnoName = swAnno.GetName()

			TableAnno(swTableAnno, swAnno)

			Label2.Text = AnnoName

		Catch ex As Exception
			' Any exception in the selection checks ends the same way as having nothing selected.
			AskForBomTable()
			Exit Sub
		End Try

		Dim column As DataGridViewColumn

		Try
			' Sorting is turned off so the checkbox row stays at index 0, where Button1 and
			' CellClick read it.
			For Each column In DataGridView1.Columns
				column.SortMode = DataGridViewColumnSortMode.NotSortable
			Next column
		Catch ex As Exception
		End Try

	End Sub

	' Nothing usable is selected: asks for the BOM table and closes the form.
	Private Sub AskForBomTable()
		MessageBox.Show(
		   "部品表を選択してからツールを実行して下さい",
		   "部品表プロパティ登録ツール",
		   MessageBoxButtons.OK,
		   MessageBoxIcon.Information,
		   MessageBoxDefaultButton.Button1,
		   MessageBoxOptions.DefaultDesktopOnly)
		Me.Close()
	End Sub

	''' <summary>
	''' Example: with RowCount 5, header style 1 takes row 0 as header and rows 1 to 4 as data,
	''' while style 2 takes row 4 as header and rows 0 to 3 as data.
	''' </summary>
	Sub TableAnno(ByVal TableAnnotation As TableAnnotation, ByVal Anno As Annotation)

		'-----部品表をDatagridViewに反映-----'

		Dim Path As Object = Nothing
		Dim FRow As Long
		Dim LRow As Long
		Dim PathNames As String = Nothing
		Dim FileName As String
		Dim ConfigName As String = Nothing
		Dim swBOMTableAnno As BomTableAnnotation
		Dim TitleStat As Integer = 1

		Dim Header As Integer = 0

		Dim ColumnNum As Integer
		TotalNumColumn = TableAnnotation.ColumnCount
		TotalNumRow = TableAnnotation.RowCount

		' Any value other than 0, 1 or 2 leaves Header, FRow and LRow at 0, so only table row 0 is
		' read as data.
		TitleStat = TableAnnotation.GetHeaderStyle()

		If TitleStat = 0 Then
			MessageBox.Show(
				"この部品表はタイトルがない為、ツールの実行が出来ません。",
				"部品表プロパティ登録",
				MessageBoxButtons.OK,
				MessageBoxIcon.Error,
				MessageBoxDefaultButton.Button1,
				MessageBoxOptions.DefaultDesktopOnly)

			Me.Close()
			Exit Sub

		ElseIf TitleStat = 1 Then
			'タイトル上
			Header = 0
			FRow = 1
			LRow = TotalNumRow - 1

		ElseIf TitleStat = 2 Then
			'タイトル下
			Header = TotalNumRow - 1
			FRow = 0
			LRow = TotalNumRow - 2
		End If

		Try
			DataGridView1.Columns.Clear()

			' The cleaned header text becomes the column name and header, and Button1 later uses
			' it as the property name.
			For ColumnNum = 0 To TotalNumColumn - 1
				'モデル名の場合Trim
				Dim strText As String = TableAnnotation.DisplayedText(Header, ColumnNum)
				'Taggedプロパティ設定の場合があるため不要文字を除去
				Dim tagRegex As System.Text.RegularExpressions.Regex =
				New System.Text.RegularExpressions.Regex("<FONT.*>")
				Dim tagMatch As System.Text.RegularExpressions.Match = tagRegex.Match(strText)

				Dim strTagged As String = tagMatch.Value
				If (strTagged.Length > 0) Then
					Dim index As System.Int32 = strText.IndexOf(strTagged)
					strText = strText.Remove(index, strTagged.Length)
				End If

				With DataGridView1
					.Columns.Add(strText, strText)
				End With
			Next

			'define DataGridView Z.Columns parameters
			With DataGridView1
				' Two extra columns follow the table columns: the target text and the model path,
				' which Button1 reads at ColumnCount - 2 and ColumnCount - 1.
				.Columns.Add("出力先", "出力先")
				.Columns.Add("パス", "パス")

				.ScrollBars = ScrollBars.Both

				.Columns(0).Width = 80
				.Columns(1).Width = 100

				.RowHeadersVisible = False
				.ColumnHeadersHeight = 25
				.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
				.AllowUserToResizeRows = False
				.AllowUserToDeleteRows = False
				' Rows cannot be added or deleted, so the grid keeps the layout that TableAnno
				' builds.
				.AllowUserToAddRows = False
			End With


			swBOMTableAnno = TableAnnotation
			Me.swSelectedBOMTableAnno = swBOMTableAnno

			' Row 0 is told apart by its header cell value "checkbox", which ComboBox1 and
			' CellClick test; every box starts checked, so by default all columns are written.
			DataGridView1.Rows.Add()
			DataGridView1.Rows(0).HeaderCell.Value = "checkbox"

			Dim checkboxcell As DataGridViewCheckBoxCell
			Dim i As Integer

			For i = 0 To TotalNumColumn - 1
				''----- チェックボックス追加 -----''
				checkboxcell = New DataGridViewCheckBoxCell()
				checkboxcell.Value = True
				DataGridView1(i, 0) = checkboxcell
				DataGridView1(i, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
			Next i

			' The path cell of row 0 is left empty, so Button1 skips this row as having no model.
			DataGridView1(TotalNumColumn, 0).Value = ""

			For FileNum As Long = FRow To LRow
				' One grid row is made for each path returned, so a table row with two models
				' gives two grid rows with the same text and the same Tag.
				Path = swBOMTableAnno.GetModelPathNames(CInt(FileNum), FileName, ConfigName)

				If Not IsNothing(Path) Then
					For Each PathName As Object In Path
						PathNames = CStr(PathName)
						Dim Row As New DataGridViewRow()
						Row.CreateCells(DataGridView1)
						For j = 0 To TotalNumColumn - 1
							Row.Cells(j).Value = TableAnnotation.DisplayedText(CInt(FileNum), j)
						Next
						' New rows default to the file-level target until the user changes them
						' with ComboBox1.
						Row.Cells(TotalNumColumn).Value = "ﾕｰｻﾞｰ定義"
						Row.Cells(TotalNumColumn + 1).Value = PathNames
						' Apply reads the table row back from the tag.
						Row.Tag = FileNum
						DataGridView1.Rows.AddRange({Row})
					Next
				End If
			Next

			' The path column is hidden from the user, but its values stay in the cells for
			' Button1.
			DataGridView1.Columns(DataGridView1.ColumnCount - 1).Visible = False

		Catch ex As Exception
		End Try
	End Sub

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

		Dim ok As Integer

		ok = MessageBox.Show(
	  "部品表の値をモデルのプロパティに登録しますが" & ControlChars.CrLf & _
	  "よろしいですか？「はい(Y)」登録　「いいえ(N)」取り消し",
	  "部品表プロパティ登録",
	   MessageBoxButtons.YesNo,
	   MessageBoxIcon.Question,
	   MessageBoxDefaultButton.Button2,
	   MessageBoxOptions.DefaultDesktopOnly)

		If ok = DialogResult.No Then
			Exit Sub
		End If

		' The settings are saved as soon as the user confirms, before any property is written.
		WritePrivateProfileString("BOMPropSet", "Left", Left, iniFile)
		WritePrivateProfileString("BOMPropSet", "Top", Top, iniFile)

		WritePrivateProfileString("BOMPropSet", "IsBlank", CheckBox2.Checked, iniFile)

		Dim ret As Integer

		Dim mdlPath As String = Nothing
		Dim Target As String = Nothing
		Dim Failed As String = Nothing


		'パスリストのデータ取得
		Try
			Dim HeaderText As ArrayList
			Dim BomPathData As ArrayList
			Dim InsertSheetDataNum As Integer

			Dim swConfig As Configuration
			Dim swConfigMgr As ConfigurationManager
			Dim swCPM As CustomPropertyManager
			Dim Document As ModelDoc2
			Dim CPMx As CustomPropertyManager

			HeaderText = New ArrayList
			BomPathData = New ArrayList


			' HeaderText also holds the two extra headers; the write loops stop at ColumnCount - 3
			' so those two never become properties.
			For InsertSheetDataNum = 0 To DataGridView1.ColumnCount - 1
				HeaderText.Add(DataGridView1.Columns(InsertSheetDataNum).HeaderText)
			Next

			Dim rowComponents() As Object = Nothing
			Dim swAssyComp As Component2 = Nothing

			For RowNum As Integer = 0 To DataGridView1.RowCount - 1
				BomPathData.Clear()

				For ColumnNum As Integer = 0 To DataGridView1.ColumnCount - 1
					BomPathData.Add(DataGridView1.Rows(RowNum).Cells(ColumnNum).Value)
				Next

				' The hidden last column holds the model path and the one before it the target text.
				mdlPath = CStr(DataGridView1.Rows(RowNum).Cells(DataGridView1.ColumnCount - 1).Value)

				' In VB, comparing a string with Nothing using = is also true for "", so rows with
				' an empty path are skipped as well.
				If mdlPath = Nothing Then
				Else
					Try
						Target = CStr(DataGridView1.Rows(RowNum).Cells(DataGridView1.ColumnCount - 2).Value)

						' If the model is not open, this returns Nothing, the next line throws,
						' and the path is added to Failed.
						Document = swApp.GetOpenDocumentByName(mdlPath)

						swConfigMgr = Document.ConfigurationManager

						' First look for the configuration name for this row (table annotaiton row).
						rowComponents = swSelectedBOMTableAnno.GetComponents(CInt(DataGridView1.Rows(RowNum).Tag))

						' The assumption is that all instances in the table row have the same configuration name,
						' that is why the configuration name is taken from the first instance in the table row.
						If rowComponents IsNot Nothing AndAlso rowComponents.Length > 0 Then
							swAssyComp = CType(rowComponents(0), Component2)
							' The configuration referenced by the row's first component is used; a
							' row without components falls back to the active configuration.
							swConfig = Document.GetConfigurationByName(swAssyComp.ReferencedConfiguration)
						Else
							' Default to active configuration.
							swConfig = swConfigMgr.ActiveConfiguration
						End If

						swCPM = swConfig.CustomPropertyManager
						' The empty name gives the file-level property manager, while swCPM
						' belongs to the chosen configuration.
						CPMx = Document.Extension.CustomPropertyManager("")

						' Only the exact text of ComboBox1's first item picks file-level
						' properties; any other target writes to the configuration.
						If Target = "ﾕｰｻﾞｰ定義" Then
							' When checked, empty cells are written too, blanking the property;
							' when unchecked they are skipped, so existing values are kept.
							If CheckBox2.Checked = True Then
								For ColumnNum As Integer = 0 To DataGridView1.ColumnCount - 3
									If DataGridView1.Rows(0).Cells(ColumnNum).Value = True Then
										' When Add2 returns -1 or 0, the value is written with Set
										' instead, so the property ends up holding the table text
										' either way.
										ret = CPMx.Add2(HeaderText(ColumnNum), 30, BomPathData(ColumnNum))
										If ret = -1 Or ret = 0 Then
											ret = CPMx.Set(HeaderText(ColumnNum), BomPathData(ColumnNum))
										End If
									End If
								Next
							Else
								For ColumnNum As Integer = 0 To DataGridView1.ColumnCount - 3
									If DataGridView1.Rows(0).Cells(ColumnNum).Value = True Then
										If Not BomPathData(ColumnNum) = "" Then
											ret = CPMx.Add2(HeaderText(ColumnNum), 30, BomPathData(ColumnNum))
											If ret = -1 Or ret = 0 Then
												ret = CPMx.Set(HeaderText(ColumnNum), BomPathData(ColumnNum))
											End If
										End If
									End If
								Next
							End If
						Else
							If CheckBox2.Checked = True Then
								For ColumnNum As Integer = 0 To DataGridView1.ColumnCount - 3
									If DataGridView1.Rows(0).Cells(ColumnNum).Value = True Then
										ret = swCPM.Add2(HeaderText(ColumnNum), 30, BomPathData(ColumnNum))
										If ret = -1 Or ret = 0 Then
											ret = swCPM.Set(HeaderText(ColumnNum), BomPathData(ColumnNum))
										End If
									End If
								Next
							Else
								For ColumnNum As Integer = 0 To DataGridView1.ColumnCount - 3
									If DataGridView1.Rows(0).Cells(ColumnNum).Value = True Then
										If Not BomPathData(ColumnNum) = "" Then
											ret = swCPM.Add2(HeaderText(ColumnNum), 30, BomPathData(ColumnNum))
											If ret = -1 Or ret = 0 Then
												ret = swCPM.Set(HeaderText(ColumnNum), BomPathData(ColumnNum))
											End If
										End If
									End If
								Next
							End If
						End If

						' Only marks the document as changed; the form never saves the file
						' itself.
						Document.SetSaveFlag()

					Catch ex As Exception
						' A model that is not open or cannot be written is named at the end, and the other
						' rows go on.
						Failed &= ControlChars.CrLf & mdlPath
					End Try

				End If
			Next

		Catch ex As Exception
		End Try

		' Lists every model that failed, one per line, or reports success when Failed is still
		' empty.
		MessageBox.Show(
			If(Failed = Nothing, "実行が完了しました。", "次のモデルにはプロパティを登録できませんでした。" & Failed),
			"部品表プロパティ登録",
			MessageBoxButtons.OK,
			If(Failed = Nothing, MessageBoxIcon.Information, MessageBoxIcon.Warning),
			MessageBoxDefaultButton.Button1,
			MessageBoxOptions.DefaultDesktopOnly)

		Me.Close()

	End Sub

	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		Me.Close()

	End Sub

	Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

		Try
			'矢印上った｜｜直接入った｜クリックだとフリーズ 

			For CheckRow As Integer = 0 To DataGridView1.RowCount - 1
				' The checkbox row is skipped, so only model rows that are selected get the new
				' target text.
				If DataGridView1.Rows(CheckRow).HeaderCell.Value <> "checkbox" Then

					If DataGridView1.Rows(CheckRow).Selected Then
						DataGridView1.Rows(CheckRow).Cells(DataGridView1.ColumnCount - 2).Value = ComboBox1.Text
					End If
				End If
			Next
		Catch ex As Exception
		End Try

	End Sub

	'チェック数のカウント
	Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
		Try

			' Clicks on column headers arrive with RowIndex -1 and are ignored.
			If e.RowIndex < 0 Then
				Exit Sub
			End If

			CurRow = e.RowIndex
			CurCol = e.ColumnIndex

			Dim clickedDatagridview As DataGridView = CType(sender, DataGridView)

			If clickedDatagridview.Rows(e.RowIndex).HeaderCell.Value = "checkbox" Then

				' The checkbox is toggled by hand on every click in row 0, so one click flips it
				' at once without waiting for the edit to be committed.
				If (DataGridView1(e.ColumnIndex, e.RowIndex).Value = True) Then
					'0
					DataGridView1(e.ColumnIndex, e.RowIndex).Value = False
				Else
					'-1
					DataGridView1(e.ColumnIndex, e.RowIndex).Value = True
				End If
			End If

			Dim ChkCount As Long = 0
			Dim CheckNum As Integer

			' Counts the checked table columns in row 0; with none checked Button1 is disabled,
			' since it would write nothing.
			For CheckNum = 0 To TotalNumColumn - 1
				If DataGridView1.Rows(0).Cells(CheckNum).Value = False Then
				Else
					ChkCount += 1
				End If
			Next

			If ChkCount >= 1 Then
				Button1.Enabled = True
			Else
				Button1.Enabled = False
			End If

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Only "True" in any letter case gives True; for example "TRUE" gives True, while "1", "yes"
	''' or an empty string give False, and the text VB writes for CheckBox2.Checked reads back
	''' correctly.
	''' </summary>
	Friend Function TF(ByVal CheckBoolean As String) As Boolean

		Dim Result As Boolean
		If String.Equals(CheckBoolean, "True", StringComparison.OrdinalIgnoreCase) Then
			Result = True
		Else
			Result = False
		End If

		Return Result

	End Function

End Class
