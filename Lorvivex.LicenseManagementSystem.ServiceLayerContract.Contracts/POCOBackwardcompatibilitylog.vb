' Records one outcome against a backward-compatibility row: whether it was granted, when, and
' optionally which hired product it concerned. Each row points back to its parent through
' IdBackwardCompatibility.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
<DataContract()> <MetadataType(GetType(POCOBackwardcompatibilitylog.POCOBackwardcompatibilitylogMetaData))>
Public Class POCOBackwardcompatibilitylog

    <DisplayName("Id")> <DataMember()>
    Public Property Id As Integer

    <DisplayName("IdBackwardCompatibility")> <DataMember()>
    Public Property IdBackwardCompatibility As Integer

    <DisplayName("Granted")> <DataMember()>
    Public Property Granted As Boolean

    ''' <summary>
    ''' Date is a VB keyword, so the property name is bracketed. Callers still write item.Date, and
    ''' the serialized member name is plain Date.
    ''' </summary>
    <DisplayName("Date")> <DataMember()>
    Public Property [Date] As Date

    <DisplayName("IdHiredProduct")> <DataMember()>
    Public Property IdHiredProduct As Nullable(Of Integer)

    Public Class POCOBackwardcompatibilitylogMetaData
        Public Property Id As Integer
        Public Property IdBackwardCompatibility As Integer
        Public Property Granted As Boolean
        Public Property [Date] As Date
        Public Property IdHiredProduct As Nullable(Of Integer)
    End Class
End Class
