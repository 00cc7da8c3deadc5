' Lookup entry pairing a license type id with its name, serialized as a data contract. Its
' metadata class repeats both properties without attributes, so only the plain property types
' govern binding.
Imports Lorvivex.LicenseManagementSystem.MiscellaneousFunctions.Validations
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Lorvivex.LicenseManagementSystem.MiscellaneousFunctions

<MetadataTypeAttribute(GetType(POCOLicensetypes.POCOLicensetypesMetaData))> _
<DataContract()> _
Public Class POCOLicensetypes

    <DataMember()> _
        <DisplayName("Id")> _
        Public Property Id As Integer

    <DataMember()> _
    <DisplayName("Tipo de Licencia")> _
    Public Property LicenseType As String

    Public Class POCOLicensetypesMetaData
        Public Property Id As Integer

        Public Property LicenseType As String
    End Class
End Class
