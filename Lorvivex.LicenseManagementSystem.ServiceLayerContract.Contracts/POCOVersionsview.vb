' Flattens a version row into one data contract for display, together with its product name,
' description and product mode. It carries a ready-made CompleteVersion string alongside the minor
' and major version keys.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract()>
<MetadataType(GetType(POCOVersionsview.POCOVersionsviewMetaData))>
Partial Public Class POCOVersionsview
    <DisplayName("Id")>
    <DataMember()>
    Public Property Id As Integer

    <DisplayName("IdProducto")>
    <DataMember()>
    Public Property IdProduct As Integer

    <DisplayName("Id Versión Menor")>
    <DataMember()>
    Public Property MinorVersionId As Integer

    <DisplayName("Id Versión Mayor")>
    <DataMember()>
    Public Property MayorVersionId As Integer

    <DataMember()>
    <DisplayName("Versión")>
    Public Property CompleteVersion As String

    <DataMember()>
    <DisplayName("Comentarios")>
    Public Property Comments As String

    <DataMember()>
    <DisplayName("Producto")>
    Public Property Product As String

    <DataMember()>
    <DisplayName("Descripción")>
    Public Property Description As String

    <DataMember()>
    <DisplayName("Id Modalidad")>
    Public Property IdProductMode As Nullable(Of Integer)

    <DataMember()>
    <DisplayName("Modalidad")>
    Public Property ProductMode As String

    ''' <summary>
    ''' Has no DataMember, so DataContractSerializer skips it: a deserialized copy holds 0 unless
    ''' code on the receiving side sets it, and only in-process callers see the sender's value.
    ''' </summary>
    <DisplayName("MajorVersion")>
    Public Property MajorVersion As Integer

    ''' <summary>
    ''' IdProduct and the two version keys are nullable here but Integer on the class; pairing is by
    ''' name, so these types do not affect serialization.
    ''' </summary>
    Public Class POCOVersionsviewMetaData
        Public Property Id As Integer
        Public Property IdProduct As Nullable(Of Integer)
        Public Property MinorVersionId As Nullable(Of Integer)
        Public Property MayorVersionId As Nullable(Of Integer)
        Public Property CompleteVersion As String
        Public Property Comments As String
        Public Property Product As String
        Public Property Description As String
        Public Property IdProductMode As Nullable(Of Integer)
        Public Property ProductMode As String
        Public Property MajorVersion As Integer
    End Class

End Class
