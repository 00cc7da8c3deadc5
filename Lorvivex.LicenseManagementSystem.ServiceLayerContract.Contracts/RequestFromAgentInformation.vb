' Data contract carrying one agent's licence request to MainRequestAgent: the computer, version,
' licence type, mode and agent identifiers, followed by distributor, client and auth-key
' credentials, each group paired with its own Boolean flag.
Imports System
Imports System.Runtime.Serialization


<DataContract()>
Public Class RequestFromAgentInformation

    <DataMember()>
    Public Property IdUniqueComputer As String
    <DataMember()>
    Public Property IdVersion As Integer
    <DataMember()>
    Public Property IdLicenseType As Integer
    <DataMember()>
    Public Property IdMode As Integer

    <DataMember()>
    Public Property ComputerName As String
    <DataMember()>
    Public Property ComputerUserName As String
    <DataMember()>
    Public Property IdAgent As Integer


    ''' <summary>
    ''' The flags are independent Booleans, so nothing in this class stops several being true or
    ''' requires the matching username, password or key to be filled in.
    ''' </summary>
    <DataMember()>
    Public Property ImADistributor As Boolean
    <DataMember()>
    Public Property TheLicenseIsForADistributor As Boolean
    <DataMember()>
    Public Property DistributorUsername As String
    <DataMember()>
    Public Property DistributorPassword As String

    <DataMember()>
    Public Property ImAClient As Boolean
    <DataMember()>
    Public Property ClientUsername As String
    <DataMember()>
    Public Property ClientPassword As String

    <DataMember()>
    Public Property IHaveAnAuthKey As Boolean
    <DataMember()>
    Public Property AuthKey As String

End Class
