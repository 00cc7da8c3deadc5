Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract>
<MetadataType(GetType(POCOInformationtypes.POCOInformationtypesMetaData))>
Public Class POCOInformationtypes
    <DisplayName("Id")>
    <DataMember>
    Public Property Id As Integer

    ''' <summary>
    ''' InformationType is serialized as the type name; Description stays local to each side.
    ''' </summary>
    <DataMember>
    <DisplayName("Tipo")>
    Public Property InformationType As String

    ''' <summary>
    ''' Has no DataMember, so Description is not serialized over WCF.
    ''' </summary>
    <DisplayName("Descripción")>
    Public Property Description As String


    ''' <summary>
    ''' Holds no attributes, so the metadata link gives these three properties no validation rules.
    ''' </summary>
    Public Class POCOInformationtypesMetaData
        Public Property Id As Integer
        Public Property InformationType As String
        Public Property Description As String
    End Class
End Class
