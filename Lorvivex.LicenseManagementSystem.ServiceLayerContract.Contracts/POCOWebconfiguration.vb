' Data contract for one configuration entry, identified by Id and a Mnemo and Item pair, with its
' Value always kept as a String, so callers convert it to other types themselves.
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

<MetadataType(GetType(POCOWebconfiguration.POCOWebconfigurationMetaData))>
<DataContract()>
Public Class POCOWebconfiguration

      ''' <summary>
      ''' DataMember uses the property name as the serialized name, so renaming any property here
      ''' breaks clients built against the current contract.
      ''' </summary>
      <DataMember()> _
    <DisplayName("Id")> _
    Public Property Id As System.Int32

    <DataMember()> <DisplayName("Mnemotécnico")>  _
    Public Property Mnemo As System.String

    <DataMember()> <DisplayName("Clave")>  _
    Public Property Item As System.String

    <DataMember()> <DisplayName("Valor")>  _
    Public Property Value As System.String

    <DataMember()> <DisplayName("Descripción")>
    Public Property Description As System.String

    Public Class POCOWebconfigurationMetaData


        Public Property Id As System.Int32
        Public Property Mnemo As System.String
        Public Property Item As System.String
        Public Property Value As System.String
        Public Property Description As System.String

    End Class
End Class
