' Lookup entry pairing an incidence type id with its display text; both are data members, and the
' nested metadata class repeats the same names with no validation attributes.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract()> _
<MetadataTypeAttribute(GetType(POCOIncidencetypes.POCOIncidencetypesMetaData))> _
    Public Class POCOIncidencetypes

    <DataMember()> _
    <DisplayName("Id")> _
    Public Property Id As Int32

    <DataMember()> _
    <DisplayName("Tipo")> _
    Public Property IncidenceType As String

    ' Clase de metadatos
    Public Class POCOIncidencetypesMetaData
        Public Property Id As Int32

        Public Property IncidenceType As String

    End Class
End Class
