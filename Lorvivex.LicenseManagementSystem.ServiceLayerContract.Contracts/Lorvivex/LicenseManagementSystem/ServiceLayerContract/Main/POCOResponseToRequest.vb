' Result of an agent request, returned alone by MainRequestAgent and in lists by MakeRequests;
' HasBeenAcepted and HasBeenDelayed are independent flags, so nothing here stops both being set.
Imports Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts
Imports System.Runtime.Serialization
Namespace Global.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Main
<DataContract()>
Public Class POCOResponseToRequest

    <DataMember()>
    Public Property AdditionalData As String

    <DataMember()>
    Public Property HasBeenAcepted As Boolean

    <DataMember()>
    Public Property HasBeenDelayed As Boolean

    <DataMember()>
    Public Property LongDescription As String

    <DataMember()>
    Public Property ShortDescription As String


End Class
End Namespace
