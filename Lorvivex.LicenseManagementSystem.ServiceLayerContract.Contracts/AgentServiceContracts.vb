Imports System.Runtime.Serialization

''' <summary>
''' What the agent's ping service sends: the machine's id and the values of the information types the profile asks for,
''' paired by index.
''' </summary>
<DataContract(), Serializable()>
Public Class Ping
    <DataMember()>
    Public Property IdUnique As String
    <DataMember()>
    Public Property InformationTypes As Misc.SysInfoEnum()
    <DataMember()>
    Public Property Values As String()
End Class

''' <summary>
''' The profile of a ping service: the information it must send and the actions it must run. Serializable: its wire
''' names are the backing fields (_ProfileName, _RequiredInformation, ...).
''' </summary>
<Serializable()>
Public Class Profile
    Public Property ProfileName As String
    Public Property RequiredInformation As New List(Of Misc.SysInfoEnum)
    Public Property ExecuteActions As New List(Of AgentServiceAction)
    Public Property Others As New List(Of String)
End Class

''' <summary>
''' One action of a profile: a Commander command (such as "DCF" or "ID"), its arguments and what it is for.
''' </summary>
<Serializable()>
Public Class AgentServiceAction
    Public Property ActionCommand As String
    Public Property Arguments As New List(Of String)
    Public Property Description As String
End Class
