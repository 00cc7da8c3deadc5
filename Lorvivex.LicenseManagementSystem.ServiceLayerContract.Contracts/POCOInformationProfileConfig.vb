' Links one information profile to one information type by their ids and is serialized as a data
' contract. Each instance is one such pairing, and POCOInformationprofile keeps its pairings in
' its InformationProfileConfigs list. The metadata class repeats the three properties with no
' validation attributes.
Imports Lorvivex.LicenseManagementSystem.MiscellaneousFunctions.Validations
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Lorvivex.LicenseManagementSystem.MiscellaneousFunctions


<MetadataTypeAttribute(GetType(POCOInformationProfileConfig.POCOInformationProfileConfigMetaData))> _
<DataContract()> _
Public Class POCOInformationProfileConfig

    <DataMember()> _
        <DisplayName("Id")> _
        Public Property Id As Integer

    <DataMember()> _
        <DisplayName("IdInformationProfile")> _
        Public Property IdInformationProfile As Integer

    <DataMember()> _
        <DisplayName("IdInformationType")> _
        Public Property IdInformationType As Integer

    ' Clase de metadatos
    Public Class POCOInformationProfileConfigMetaData
        Public Property Id As Integer

        Public Property IdInformationProfile As Integer

        Public Property IdInformationType As Integer
    End Class

End Class
