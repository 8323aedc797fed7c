''' <summary>
''' Describes one query column: PropertyName is the name placed in the query, FieldName the name it
''' is mapped to, and FieldType the value type, which is String unless the three-argument
''' constructor supplies another.
''' </summary>
Public Class MapiProperty
    Public Sub New()
        FieldType = GetType(String)
    End Sub

    Public Sub New(propertyName As String)
        FieldType = GetType(String)
        Me.PropertyName = propertyName
        Me.FieldName = propertyName
    End Sub

    Public Sub New(propertyName As String, fieldName As String)
        FieldType = GetType(String)
        Me.PropertyName = propertyName
        Me.FieldName = fieldName
    End Sub

    Public Sub New(propertyName As String, fieldName As String, fieldType As Type)
        FieldType = GetType(String)
        Me.PropertyName = propertyName
        Me.FieldName = fieldName
        Me.FieldType = fieldType
    End Sub

    Public Property PropertyName As String

    Public Property FieldName As String

    Public Property FieldType As Type

End Class
