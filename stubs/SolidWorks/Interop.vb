' Stand-in for the SolidWorks host: the types and members of its API that ZenroMex calls, written
' from those callers, over an in-memory drawing that the host program (Host.vb) fills from a file.

Namespace SolidWorks.Interop.swpublished

	Public Interface ISwAddin
		Function ConnectToSW(ByVal ThisSW As Object, ByVal Cookie As Integer) As Boolean
		Function DisconnectFromSW() As Boolean
	End Interface

End Namespace

Namespace SolidWorks.Interop.sldworks

	Public Class SldWorks
		Friend Drawing As New ModelDoc2
		Friend Models As New Dictionary(Of String, ModelDoc2)(StringComparer.OrdinalIgnoreCase)
		Friend Callbacks As Object
		Friend MenuCallbacks As New List(Of String)

		Public ReadOnly Property ActiveDoc As Object
			Get
				Return Drawing
			End Get
		End Property

		Public Function GetOpenDocumentByName(ByVal DocumentName As String) As Object
			Dim Document As ModelDoc2 = Nothing
			Models.TryGetValue(DocumentName, Document)
			Return Document
		End Function

		Public Function SetAddinCallbackInfo(ByVal ModuleHandle As Integer, ByVal AddinCallbacks As Object, ByVal Cookie As Integer) As Boolean
			Callbacks = AddinCallbacks
			Return True
		End Function

		''' <summary>
		''' This stub ignores DocumentType, Position and the enable method and only records the
		''' callback name, so the host runs every registered command; SolidWorks shows the item only
		''' for that document type.
		''' </summary>
		Public Function AddMenuItem2(ByVal DocumentType As Integer, ByVal Cookie As Integer, ByVal MenuItem As String, ByVal Position As Integer,
									 ByVal MenuCallback As String, ByVal MenuEnableMethod As String, ByVal HintString As String) As Boolean
			MenuCallbacks.Add(MenuCallback)
			Return True
		End Function
	End Class

	Public Class ModelDoc2
		Friend SelectedType As Integer
		Friend Table As New BomTableAnnotation
		Friend Configurations As New List(Of Configuration)
		Friend Own As New CustomPropertyManager
		Friend SaveFlag As Boolean

		Public ReadOnly Property Extension As ModelDocExtension
			Get
				Return New ModelDocExtension With {.Document = Me}
			End Get
		End Property

		Public ReadOnly Property SelectionManager As Object
			Get
				Return New SelectionMgr With {.Document = Me}
			End Get
		End Property

		Public ReadOnly Property ConfigurationManager As ConfigurationManager
			Get
				Return New ConfigurationManager With {.Document = Me}
			End Get
		End Property

		Public Function GetConfigurationByName(ByVal Name As String) As Object
			Return Configurations.Find(Function(Config) Config.Name = Name)
		End Function

		Public Sub SetSaveFlag()
			SaveFlag = True
		End Sub
	End Class

	Public Class ModelDocExtension
		Friend Document As ModelDoc2

		' "" is the file's own properties, a configuration's name that configuration's.
		Public ReadOnly Property CustomPropertyManager(ByVal Config As String) As CustomPropertyManager
			Get
				If Config = "" Then Return Document.Own
				Return Document.GetConfigurationByName(Config).CustomPropertyManager
			End Get
		End Property
	End Class

	Public Class SelectionMgr
		Friend Document As ModelDoc2

		''' <summary>
		''' This stub gives the same type for any Index and Mark, whereas SolidWorks reports the
		''' selection at that index.
		''' </summary>
		Public Function GetSelectedObjectType3(ByVal Index As Integer, ByVal Mark As Integer) As Integer
			Return Document.SelectedType
		End Function

		''' <summary>
		''' This stub always gives the drawing's table, whatever is selected.
		''' </summary>
		Public Function GetSelectedObject6(ByVal Index As Integer, ByVal Mark As Integer) As Object
			Return Document.Table
		End Function
	End Class

	Public Class ConfigurationManager
		Friend Document As ModelDoc2

		''' <summary>
		''' This stub gives the first configuration added, not the active one, and throws when the
		''' model has none.
		''' </summary>
		Public ReadOnly Property ActiveConfiguration As Configuration
			Get
				Return Document.Configurations(0)
			End Get
		End Property
	End Class

	Public Class Configuration
		Friend Name As String

		Public ReadOnly Property CustomPropertyManager As New CustomPropertyManager
	End Class

	Public Class CustomPropertyManager
		Friend Properties As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

		' Adds a new property and answers 1; a name that is already there stays as it is and gets 0.
		Public Function Add2(ByVal FieldName As String, ByVal FieldType As Integer, ByVal FieldValue As String) As Integer
			If Properties.ContainsKey(FieldName) Then Return 0
			Properties.Add(FieldName, FieldValue)
			Return 1
		End Function

		Public Function [Set](ByVal FieldName As String, ByVal FieldValue As String) As Integer
			If Not Properties.ContainsKey(FieldName) Then Return 1
			Properties(FieldName) = FieldValue
			Return 0
		End Function
	End Class

	Public Class Annotation
		Friend Name As String

		Public Function GetName() As String
			Return Name
		End Function
	End Class

	Public Class TableAnnotation
		Friend Cells As New List(Of String())
		Friend TableType As Integer
		Friend HeaderStyle As Integer
		Friend Annotation As New Annotation

		Public ReadOnly Property [Type] As Integer
			Get
				Return TableType
			End Get
		End Property

		Public ReadOnly Property ColumnCount As Integer
			Get
				Return Cells(0).Length
			End Get
		End Property

		Public ReadOnly Property RowCount As Integer
			Get
				Return Cells.Count
			End Get
		End Property

		Public ReadOnly Property DisplayedText(ByVal Row As Integer, ByVal Column As Integer) As String
			Get
				Return If(Column < Cells(Row).Length, Cells(Row)(Column), "")
			End Get
		End Property

		Public Function GetHeaderStyle() As Integer
			Return HeaderStyle
		End Function

		Public Function GetAnnotation() As Annotation
			Return Annotation
		End Function
	End Class

	Public Class BomTableAnnotation
		Inherits TableAnnotation

		Friend Components As New List(Of List(Of Component2))

		''' <summary>
		''' This stub leaves ItemNumber and PartNumber as passed in, whereas SolidWorks fills them.
		''' </summary>
		Public Function GetModelPathNames(ByVal RowIndex As Integer, ByRef ItemNumber As String, ByRef PartNumber As String) As Object
			If Components(RowIndex).Count = 0 Then Return Nothing
			Return Components(RowIndex).Select(Function(Component) Component.PathName).ToArray()
		End Function

		Public Function GetComponents(ByVal RowIndex As Integer) As Object
			If Components(RowIndex).Count = 0 Then Return Nothing
			Return Components(RowIndex).Cast(Of Object).ToArray()
		End Function
	End Class

	Public Class Component2
		Friend PathName As String

		Public Property ReferencedConfiguration As String
	End Class

	Public Class Feature
	End Class

	Public Class BomFeature
	End Class

End Namespace
