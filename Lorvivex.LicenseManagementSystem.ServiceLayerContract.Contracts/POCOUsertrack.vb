' Records one audited user action as a data contract. It holds who acted (IdUser plus the User
' object), which action (IdAction plus the Action object), when, and under which role. The value
' before and after the change is kept as text.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract()>
<MetadataType(GetType(POCOUsertrack.POCOUsertrackMetaData))>
Partial Public Class POCOUsertrack
    <DataMember()>
    <DisplayName("Id")>
    Public Property Id As Integer

    <DataMember()>
    <DisplayName("Id Usuario")>
    Public Property IdUser As Nullable(Of Integer)

    <DataMember()>
    <DisplayName("Fecha/Hora")>
    Public Property ActionDate As Nullable(Of Date)

    <DataMember()>
    <DisplayName("Id Accion")>
    Public Property IdAction As Integer

    <DataMember()>
    <DisplayName("Rol")>
    Public Property Role As String

    <DataMember()>
    <DisplayName("Valor Previo")>
    Public Property PreviousValue As String

    <DataMember()>
    <DisplayName("Valor Posterior")>
    Public Property ActualValue As String

    <DataMember()>
    <DisplayName("Datos Adicionales")>
    Public Property AdditionalData As String

    ''' <summary>
    ''' Action and User have no DisplayName, so bound UIs fall back to the property name as the
    ''' label.
    ''' </summary>
    <DataMember()>
    Public Overloads Property Action As POCOActiontrack

    <DataMember()>
    Public Overloads Property User As POCOUsers

    Public Class POCOUsertrackMetaData
        Public Property Id As Integer
        Public Property IdUser As Nullable(Of Integer)
        ''' <summary>
        ''' Declared as Date though the class property is nullable; metadata pairs by name, so the
        ''' type here does not change what is serialized.
        ''' </summary>
        Public Property ActionDate As Date
        Public Property IdAction As Integer
        Public Property Role As String
        Public Property PreviousValue As String
        Public Property ActualValue As String
        Public Property AdditionalData As String
    End Class


End Class
