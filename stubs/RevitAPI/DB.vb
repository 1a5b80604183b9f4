' Stand-in for Revit's database API (Autodesk.Revit.DB): Revit is not on these machines. A document
' is a plain text file, .rvt or .rfa: one element a line, its integer id, a tab, its name, then for
' each stored entity a tab, the schema GUID, a tab, the field name, a tab, the value. The first
' line is the document's own element.
Imports System.IO
Imports Autodesk.Revit.DB.ExtensibleStorage

Namespace Autodesk.Revit.DB
    Public Class ElementId
        Public ReadOnly Property IntegerValue As Integer
        Public Sub New(id As Integer)
            IntegerValue = id
        End Sub
        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is ElementId AndAlso CType(obj, ElementId).IntegerValue = IntegerValue
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return IntegerValue
        End Function
        Public Overrides Function ToString() As String
            Return IntegerValue.ToString()
        End Function
    End Class

    Public Class ElementSet
    End Class

    Public Class Element
        Private ReadOnly doc As Document
        Friend ReadOnly Entities As New Dictionary(Of Guid, Dictionary(Of String, String))
        Public ReadOnly Property Id As ElementId
        Public ReadOnly Property Name As String
        Friend Sub New(document As Document, elementId As ElementId, elementName As String)
            doc = document
            Id = elementId
            Name = elementName
        End Sub
        Public Function GetEntity(schema As Schema) As Entity
            Dim values As Dictionary(Of String, String) = Nothing
            If Entities.TryGetValue(schema.GUID, values) Then Return New Entity(schema, New Dictionary(Of String, String)(values))
            Return New Entity(Nothing, Nothing)
        End Function
        Public Sub SetEntity(entity As Entity)
            If doc.OpenTransactions = 0 Then Throw New InvalidOperationException("Attempt to modify the model outside of a transaction.")
            Entities(entity.Schema.GUID) = New Dictionary(Of String, String)(entity.Values)
            doc.IsModified = True
        End Sub
    End Class

    Public Class Document
        Friend ReadOnly Elements As New List(Of Element)
        Friend OpenTransactions As Integer
        Public ReadOnly Property PathName As String
        Private modified As Boolean
        Public Property IsModified As Boolean
            Get
                Return modified
            End Get
            Friend Set(value As Boolean)
                modified = value
            End Set
        End Property
        Friend Sub New(path As String)
            PathName = IO.Path.GetFullPath(path)
            For Each line As String In File.ReadAllLines(PathName)
                If line.Trim() = "" Then Continue For
                Dim f() As String = line.Split(ControlChars.Tab)
                Dim el As New Element(Me, New ElementId(CInt(f(0))), f(1))
                For i As Integer = 2 To f.Length - 3 Step 3
                    Dim guid As New Guid(f(i))
                    Schema.Known(guid, f(i + 1))
                    If Not el.Entities.ContainsKey(guid) Then el.Entities(guid) = New Dictionary(Of String, String)
                    el.Entities(guid)(f(i + 1)) = f(i + 2)
                Next
                Elements.Add(el)
            Next
        End Sub
        Public ReadOnly Property Title As String
            Get
                Return Path.GetFileNameWithoutExtension(PathName)
            End Get
        End Property
        Public ReadOnly Property IsFamilyDocument As Boolean
            Get
                Return PathName.ToLower().EndsWith(".rfa")
            End Get
        End Property
        Public ReadOnly Property ProjectInformation As Element
            Get
                Return If(IsFamilyDocument, Nothing, Elements(0))
            End Get
        End Property
        Public ReadOnly Property OwnerFamily As Element
            Get
                Return If(IsFamilyDocument, Elements(0), Nothing)
            End Get
        End Property
        Public Function GetElement(id As ElementId) As Element
            Return Elements.Find(Function(e) e.Id.Equals(id))
        End Function
        Public Sub Save()
            Dim lines As New List(Of String)
            For Each el As Element In Elements
                Dim line As String = el.Id.ToString() & ControlChars.Tab & el.Name
                For Each entity In el.Entities
                    For Each field In entity.Value
                        line &= ControlChars.Tab & entity.Key.ToString() & ControlChars.Tab & field.Key & ControlChars.Tab & field.Value
                    Next
                Next
                lines.Add(line)
            Next
            File.WriteAllLines(PathName, lines)
            IsModified = False
        End Sub
        Public Function Close(saveModified As Boolean) As Boolean
            ' Close here accepts any document, including the active one, whereas Revit throws when
            ' asked to close the active document.
            If saveModified AndAlso IsModified Then Save()
            Return True
        End Function
    End Class

    Public Class FilteredElementCollector
        Implements IEnumerable(Of Element)
        Private ReadOnly doc As Document
        Public Sub New(document As Document)
            doc = document
        End Sub
        ' A stand-in document holds no element types.
        Public Function WhereElementIsNotElementType() As FilteredElementCollector
            Return Me
        End Function
        Public Function GetEnumerator() As IEnumerator(Of Element) Implements IEnumerable(Of Element).GetEnumerator
            ' Iterating here returns every element even when no filter has been applied, whereas
            ' Revit throws when a collector with no filter is iterated.
            Return doc.Elements.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Enum TransactionStatus
        Uninitialized
        Started
        RolledBack
        Committed
    End Enum

    Public Class Transaction
        Implements IDisposable
        Private ReadOnly doc As Document
        Private started As Boolean
        Public Sub New(document As Document, name As String)
            doc = document
        End Sub
        ''' <summary>
        ''' Start here only counts open transactions, so a second one can start while another is
        ''' open, whereas Revit refuses to start a transaction while one is already open on the
        ''' document.
        ''' </summary>
        Public Function Start() As TransactionStatus
            started = True
            doc.OpenTransactions += 1
            Return TransactionStatus.Started
        End Function
        Public Function Commit() As TransactionStatus
            Dispose()
            Return TransactionStatus.Committed
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposing a started transaction that was never committed keeps its changes here,
            ' whereas Revit rolls them back.
            If started Then doc.OpenTransactions -= 1
            started = False
        End Sub
    End Class
End Namespace

Namespace Autodesk.Revit.DB.ExtensibleStorage
    Public Class Schema
        Private Shared ReadOnly registry As New Dictionary(Of Guid, Schema)
        Friend ReadOnly Fields As New List(Of String)
        Public ReadOnly Property GUID As Guid
        Public Property SchemaName As String
        Private Sub New(id As Guid)
            GUID = id
        End Sub
        ' Revit knows the schemas of every loaded document as well as the ones built in this session.
        Friend Shared Function Known(id As Guid, Optional field As String = Nothing) As Schema
            If Not registry.ContainsKey(id) Then registry(id) = New Schema(id)
            If field IsNot Nothing AndAlso Not registry(id).Fields.Contains(field) Then registry(id).Fields.Add(field)
            Return registry(id)
        End Function
        Public Shared Function Lookup(id As Guid) As Schema
            Return If(registry.ContainsKey(id), registry(id), Nothing)
        End Function
    End Class

    Public Class FieldBuilder
    End Class

    Public Class SchemaBuilder
        Private ReadOnly id As Guid
        Private ReadOnly fields As New List(Of String)
        Private name As String
        Public Sub New(guid As Guid)
            If Schema.Lookup(guid) IsNot Nothing Then Throw New ArgumentException("A schema with this GUID already exists.")
            id = guid
        End Sub
        Public Function SetSchemaName(schemaName As String) As SchemaBuilder
            name = schemaName
            Return Me
        End Function
        Public Function AddSimpleField(fieldName As String, fieldType As Type) As FieldBuilder
            If fieldType IsNot GetType(String) Then Throw New NotSupportedException("The stand-in stores text fields only.")
            fields.Add(fieldName)
            Return New FieldBuilder()
        End Function
        Public Function Finish() As Schema
            Dim result As Schema = Schema.Known(id)
            result.SchemaName = name
            For Each f As String In fields
                Schema.Known(id, f)
            Next
            Return result
        End Function
    End Class

    Public Class Entity
        Friend ReadOnly Values As Dictionary(Of String, String)
        Public ReadOnly Property Schema As Schema
        Public Sub New(schema As Schema)
            Me.New(schema, New Dictionary(Of String, String))
        End Sub
        Friend Sub New(schema As Schema, stored As Dictionary(Of String, String))
            Me.Schema = schema
            Values = stored
        End Sub
        Public Function IsValid() As Boolean
            Return Schema IsNot Nothing
        End Function
        Public Function [Get](Of T)(fieldName As String) As T
            If Not IsValid() OrElse Not Schema.Fields.Contains(fieldName) Then Throw New ArgumentException("No such field: " & fieldName)
            Return CType(CObj(If(Values.ContainsKey(fieldName), Values(fieldName), "")), T)
        End Function
        Public Sub [Set](Of T)(fieldName As String, value As T)
            If Not IsValid() OrElse Not Schema.Fields.Contains(fieldName) Then Throw New ArgumentException("No such field: " & fieldName)
            Values(fieldName) = CStr(CObj(value))
        End Sub
    End Class
End Namespace
