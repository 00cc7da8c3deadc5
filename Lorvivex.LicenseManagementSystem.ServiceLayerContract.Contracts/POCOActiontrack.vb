Imports System.ComponentModel
Imports System.Runtime.Serialization

''' <summary>
''' An action that a user track entry records (POCOUsertrack.Action, POCOUsertrack.IdAction).
''' </summary>
<DataContract()>
Public Class POCOActiontrack
    <DataMember()>
    <DisplayName("Id")>
    Public Property Id As Integer

    <DataMember()>
    <DisplayName("Acción")>
    Public Property Action As String
End Class
