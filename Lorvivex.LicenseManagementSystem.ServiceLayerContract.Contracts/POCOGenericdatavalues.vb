Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract>
<MetadataType(GetType(POCOGenericdatavalues.POCOGenericdatavaluesMetaData))>
Public Class POCOGenericdatavalues
    ''' <summary>
    ''' Each value row links one license configuration (IdLicenseConfig) to one data tag
    ''' (IdConfigDataTag) and stores the tag's value as text.
    ''' </summary>
    <DisplayName("Id")>
    <DataMember>
    Public Property Id As Integer

    <DisplayName("Id LicenseConfig")>
    <DataMember>
    Public Property IdLicenseConfig As Integer

    <DisplayName("Id ConfigDataTag")>
    <DataMember>
    Public Property IdConfigDataTag As Integer

    <DisplayName("Valor")>
    <DataMember>
    Public Property Value As String

    ''' <summary>
    ''' Has no DataMember, so the tag object is not serialized. Only IdConfigDataTag carries the
    ''' link over WCF.
    ''' </summary>
    Public Property ConfigDataTag As POCOConfigdatatags

    ''' <summary>
    ''' Adds no attributes, so no validation rules apply. The labels come from the DisplayName
    ''' attributes on the outer class.
    ''' </summary>
    Public Class POCOGenericdatavaluesMetaData

        Public Property Id As Integer

        Public Property IdLicenseConfig As Integer

        Public Property IdConfigDataTag As Integer

        Public Property Value As String

    End Class
End Class
