' Reads the DisplayName attribute text of a named property of T through TypeDescriptor, as
' CsvExporter does for its header cells.
Imports System.ComponentModel

Namespace Main
Public Module GetAttribute
    Public Function DisplayNameAttribute(Of T)(propertyName As String) As String
        ' evaluate the property
        Dim propertyDescriptorCollection As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(T))
        ' get a collection of attributes
        Dim attributes As AttributeCollection = propertyDescriptorCollection(propertyName).Attributes
        ' A property name that T lacks makes the descriptor lookup above return Nothing, so the
        ' Attributes access fails.
        Dim myAttribute As System.ComponentModel.DisplayNameAttribute = DirectCast(attributes(GetType(System.ComponentModel.DisplayNameAttribute)), System.ComponentModel.DisplayNameAttribute)

        Return myAttribute.DisplayName
    End Function
End Module
End Namespace
