' Describes a corporate license held by the client named in IdClient: a name, an acquisition date,
' version and product mode ids, a project path, and free-text comments and special conditions.
' Every property is a DataMember.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
<DataContract()><MetadataType(GetType(POCOCoorporateLicenses.POCOCoorporateLicensesMetaData))>
Public Class POCOCoorporateLicenses

    <DataMember()> <DisplayName("Id")>
    Public Property Id As Integer
    <DisplayName("Name")> <DataMember()>
    Public Property Name As String
    ''' <summary>
    ''' AcquisitionDate is a non-nullable Date, so an unset value serializes as Date.MinValue rather
    ''' than being absent.
    ''' </summary>
    <DisplayName("AcquisitionDate")> <DataMember()>
    Public Property AcquisitionDate As Date
    <DisplayName("IdVersion")> <DataMember()>
    Public Property IdVersion As Integer
    <DataMember()> <DisplayName("IdProductMode")>
    Public Property IdProductMode As Integer
    <DataMember()> <DisplayName("IdClient")>
    Public Property IdClient As Integer
    <DataMember()> <DisplayName("ProjectPath")>
    Public Property ProjectPath As String
    <DataMember()> <DisplayName("Comments")>
    Public Property Comments As String
    <DataMember()> <DisplayName("SpecialConditions")>
    Public Property SpecialConditions As String


    ''' <summary>
    ''' Mirrors each outer property by name and carries no attributes. Any validation attribute
    ''' placed on a property here reaches the matching outer property through MetadataType.
    ''' </summary>
    Public Class POCOCoorporateLicensesMetaData
        Public Property Id As Integer
        Public Property Name As String
        Public Property AcquisitionDate As Date
        Public Property IdVersion As Integer
        Public Property IdProductMode As Integer
        Public Property IdClient As Integer
        Public Property ProjectPath As String
        Public Property Comments As String
        Public Property SpecialConditions As String

    End Class
End Class
