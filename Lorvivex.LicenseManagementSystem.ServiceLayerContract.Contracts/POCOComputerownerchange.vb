' Records one transfer of a computer between owners. IdComputer names the machine, IdPreviousOwner
' and IdCurrentOwner hold the owners before and after, and ChangeDate holds when it happened. All
' five properties are DataMembers.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports Lorvivex.LicenseManagementSystem.ServiceLayerContract
<MetadataType(GetType(POCOComputerownerchange.POCOComputerownerchangeMetaData)), DataContract()>
Public Class POCOComputerownerchange
    <DisplayName("Id"), DataMember()> Public Property Id As Integer
    <DataMember()> <DisplayName("IdComputer")> Public Property IdComputer() As Integer
    <DisplayName("ID Anterior Dueño"), DataMember()> Public Property IdPreviousOwner() As Integer
    <DisplayName("ID Dueño Actual"), DataMember()> Public Property IdCurrentOwner() As Integer
    <DataMember()> <DisplayName("Fecha de cambio")> Public Property ChangeDate() As Date

    ''' <summary>
    ''' These properties are matched by name to the outer class, so an attribute placed on one
    ''' applies to the outer property of the same name through MetadataType.
    ''' </summary>
    Public Class POCOComputerownerchangeMetaData
        Public Property Id As Integer
        Public Property IdComputer() As Integer
        Public Property IdPreviousOwner() As Integer
        Public Property IdCurrentOwner() As Integer
        Public Property ChangeDate() As Date
    End Class
End Class
