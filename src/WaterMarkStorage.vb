Imports Autodesk.Revit.DB
Imports Autodesk.Revit.DB.ExtensibleStorage

''' <summary>
''' Where a WaterMark lives: one text field of the add-in's extensible storage schema.
''' </summary>
Public Class WaterMarkStorage
    Private Shared ReadOnly SchemaGuid As New Guid("6f1d3b2a-5c4e-4a8b-9d7f-2e0c1b3a4d5e")
    Private Const FieldName As String = "WaterMark"

    Private Shared Function GetSchema() As Schema
        Dim found As Schema = Schema.Lookup(SchemaGuid)
        If found IsNot Nothing Then Return found
        Dim builder As New SchemaBuilder(SchemaGuid)
        builder.SetSchemaName("WaterMark")
        builder.AddSimpleField(FieldName, GetType(String))
        Return builder.Finish()
    End Function

    ''' <summary>The element's WaterMark, or Nothing where it holds none.</summary>
    Public Shared Function Read(el As Element) As String
        Dim ent As Entity = el.GetEntity(GetSchema())
        If Not ent.IsValid() Then Return Nothing
        Return ent.Get(Of String)(FieldName)
    End Function

    ''' <summary>
    ''' Stores the signature on each element, inside one transaction. An element that already holds
    ''' a WaterMark keeps it unless its password, the fifth field, is the one given.
    ''' </summary>
    Public Shared Sub Write(doc As Document, elements As IEnumerable(Of Element), signature As String, password As String)
        Using t As New Transaction(doc, "Assign WaterMark")
            t.Start()
            For Each el As Element In elements
                Dim existing As String = Read(el)
                If existing IsNot Nothing Then
                    Dim fields() As String = existing.Split("|"c)
                    If fields.Length < 5 OrElse fields(4) <> password Then Continue For
                End If
                Dim ent As New Entity(GetSchema())
                ent.Set(Of String)(FieldName, signature)
                el.SetEntity(ent)
            Next
            t.Commit()
        End Using
    End Sub
End Class
