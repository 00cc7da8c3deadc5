' Data contract for the rows returned by GetDisplayLists: each row pairs an integer Value with a
' Display string under a DisplayListType, and DisplayName supplies the Spanish captions shown in
' bound UI.
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

<DataContract()>
<MetadataType(GetType(POCODisplaylistsview.POCODisplaylistsviewMetaData))>
Public Class POCODisplaylistsview

    <DataMember()> _
        <DisplayName("Id")> _
    Public Property Id As System.Int32

    <DataMember()> _
    <DisplayName("Valor")>
    Public Property Value As System.Int32

    <DataMember()> _
<DisplayName("Mostrar")> _
    Public Property Display As System.String

    <DataMember()> _
<DisplayName("Tipo")> _
    Public Property DisplayListType As System.String

    <DataMember()> _
<DisplayName("Datos Adicionales")> _
    Public Property AdditionalData As System.String

    ''' <summary>
    ''' MetadataType matches this class to the outer one by property name, so its properties must
    ''' keep the outer names for any annotations added here to apply.
    ''' </summary>
    Public Class POCODisplaylistsviewMetaData


        Public Property Id As System.Int32

        Public Property Value As System.Int32

        Public Property Display As System.String

        Public Property DisplayListType As System.String

        Public Property AdditionalData As System.String


    End Class
End Class
