' Represents an issued license tied to a request: its expiry and update-limit dates, its counter
' key and its revocation state. Every property is a data member, so the whole record crosses the
' service contract. The metadata class mirrors all eleven properties without validation
' attributes, so DataAnnotations adds no rules here.
Imports Lorvivex.LicenseManagementSystem.MiscellaneousFunctions.Validations
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Lorvivex.LicenseManagementSystem.MiscellaneousFunctions

<MetadataTypeAttribute(GetType(POCOLicenses.POCOLicensesMetaData))> _
<DataContract()> _
Public Class POCOLicenses

    <DataMember()> _
        <DisplayName("Id")> _
        Public Property Id As Integer

    <DataMember()> _
        <DisplayName("IdRequest")> _
        Public Property IdRequest As Integer

    <DataMember()> _
        <DisplayName("CaducityDate")> _
        Public Property CaducityDate As DateTime

    <DataMember()> _
        <DisplayName("UpdateLimitDate")> _
        Public Property UpdateLimitDate As DateTime

    <DataMember()> _
        <DisplayName("CounterKey")> _
        Public Property CounterKey As String

    ''' <summary>
    ''' Revoked and AutoRevoked are separate flags; nothing in this class keeps them consistent with
    ''' each other or with RevokedReason.
    ''' </summary>
    <DataMember()> _
        <DisplayName("Revoked")> _
        Public Property Revoked As Boolean

    <DataMember()> _
        <DisplayName("AutoRevoked")> _
        Public Property AutoRevoked As Boolean

    <DataMember()> _
        <DisplayName("RevokedReason")> _
        Public Property RevokedReason As String

    ''' <summary>
    ''' These three ids are nullable, so a license can exist with no counter-key algorithm, revoking
    ''' user or hired product recorded, whereas IdRequest always holds a value, 0 by default.
    ''' </summary>
    <DataMember()> _
        <DisplayName("IdCounterKeyAlgorithm")> _
        Public Property IdCounterKeyAlgorithm As Integer?

    <DataMember()> _
        <DisplayName("IdRevokedBy")> _
        Public Property IdRevokedBy As Integer?

    <DataMember()> _
        <DisplayName("IdHiredProduct")> _
        Public Property IdHiredProduct As Integer?

    ' Metadatos para la clase
    Public Class POCOLicensesMetaData

        Public Property Id As Integer

        Public Property IdRequest As Integer

        Public Property CaducityDate As DateTime

        Public Property UpdateLimitDate As DateTime

        Public Property CounterKey As String

        Public Property Revoked As Boolean

        Public Property AutoRevoked As Boolean

        Public Property RevokedReason As String

        Public Property IdCounterKeyAlgorithm As Integer?

        Public Property IdRevokedBy As Integer?

        Public Property IdHiredProduct As Integer?
    End Class
End Class
