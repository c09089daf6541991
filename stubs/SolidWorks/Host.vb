' Stand-in for the SolidWorks host program: mono SLDWORKS.exe <add-in assembly> <drawing file>
' opens the drawing that the file describes, loads the add-in as SolidWorks does, runs each menu
' command that it registers once as a user picking it, unloads it and prints every open model.
' The drawing file is UTF-8 text, one item a line, fields split by tabs:
'   Select n                            what GetSelectedObjectType3 answers (98 the table)
'   TableType n / HeaderStyle n         the table's Type and GetHeaderStyle
'   Row cell cell ...                   one table row, the title row where it stands
'   Model path configuration            a model that the Row above lists, open with that configuration
'   Prop path configuration name value  a property the model has already ("" configuration: the file's)
'   Closed path                         a model that the table lists but that is not open
Imports System.Reflection
Imports System.Text
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swpublished

Public Module Host

	Sub Main(ByVal Args() As String)
		Console.Write(Run(Args(0), File.ReadAllLines(Args(1)), Path.GetFileNameWithoutExtension(Args(1))))
	End Sub

	' Loads the add-in into a host on the drawing and answers what the host prints of its models.
	Public Function Run(ByVal AddinPath As String, ByVal Lines() As String, ByVal DrawingName As String) As String
		Dim App As SldWorks = Open(Lines, DrawingName)
		Dim AddinType As Type = Assembly.LoadFrom(AddinPath).GetTypes().First(Function(T) GetType(ISwAddin).IsAssignableFrom(T))
		Dim Addin As ISwAddin = CType(Activator.CreateInstance(AddinType), ISwAddin)

		Addin.ConnectToSW(App, 1)
		For Each MenuCallback As String In App.MenuCallbacks
			CallByName(App.Callbacks, MenuCallback, CallType.Method)
		Next
		Addin.DisconnectFromSW()

		Dim Report As New StringBuilder
		For Each Model As KeyValuePair(Of String, ModelDoc2) In App.Models
			Report.AppendLine(String.Join(vbTab, "Model", Model.Key, "SaveFlag", Model.Value.SaveFlag))
			For Each Config As String In {""}.Concat(Model.Value.Configurations.Select(Function(C) C.Name))
				For Each Prop As KeyValuePair(Of String, String) In Model.Value.Extension.CustomPropertyManager(Config).Properties
					Report.AppendLine(String.Join(vbTab, "Prop", Model.Key, Config, Prop.Key, Prop.Value))
				Next
			Next
		Next
		Return Report.ToString()
	End Function

	Private Function Open(ByVal Lines() As String, ByVal DrawingName As String) As SldWorks
		Dim App As New SldWorks
		Dim Table As BomTableAnnotation = App.Drawing.Table
		Table.Annotation.Name = DrawingName

		For Each Line As String In Lines
			Dim Fields() As String = Line.Split(ControlChars.Tab)
			Select Case Fields(0)
				Case "Select"
					App.Drawing.SelectedType = CInt(Fields(1))
				Case "TableType"
					Table.TableType = CInt(Fields(1))
				Case "HeaderStyle"
					Table.HeaderStyle = CInt(Fields(1))
				Case "Row"
					Table.Cells.Add(Fields.Skip(1).ToArray())
					Table.Components.Add(New List(Of Component2))
				Case "Model"
					OpenModel(App, Fields(1), Fields(2))
					Table.Components.Last().Add(New Component2 With {.PathName = Fields(1), .ReferencedConfiguration = Fields(2)})
				Case "Prop"
					OpenModel(App, Fields(1), Fields(2)).Extension.CustomPropertyManager(Fields(2)).Add2(Fields(3), 30, Fields(4))
				Case "Closed"
					App.Models.Remove(Fields(1))
			End Select
		Next
		Return App
	End Function

	' The model at the path, opened when it is not yet, with the configuration added when it is named.
	Private Function OpenModel(ByVal App As SldWorks, ByVal PathName As String, ByVal Config As String) As ModelDoc2
		If Not App.Models.ContainsKey(PathName) Then App.Models.Add(PathName, New ModelDoc2)
		Dim Model As ModelDoc2 = App.Models(PathName)
		If Config <> "" AndAlso Model.GetConfigurationByName(Config) Is Nothing Then
			Model.Configurations.Add(New Configuration With {.Name = Config})
		End If
		Return Model
	End Function

End Module
