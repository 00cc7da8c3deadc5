' Carries an administrator account's data across the service contract. DataContract with
' DataMember on every property makes all eight values serializable, and DisplayName supplies the
' Spanish labels a UI shows. The validation rules are not on the properties themselves:
' MetadataType points to the nested metadata class, and its Required and Mail attributes apply to
' the properties with matching names. Each property only reads or writes its private backing
' field, so the setters accept any value and the rules take effect only when validation is run
' against the object.
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

<MetadataType(GetType(POCOAdminlorvivex.POCOAdminlorvivexMetaData))>
<DataContract()>
Public Class POCOAdminlorvivex

    Private _Id As Integer
    <DataMember()>
    <DisplayName("Id")>
    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal Value As Integer)
            Me._Id = Value
        End Set
    End Property

    Private _UserName As String
    <DisplayName("Usuario")>
    <DataMember()>
    Public Property UserName() As String
        Get
            Return Me._UserName
        End Get
        Set(ByVal Value As String)
            Me._UserName = Value
        End Set
    End Property

    ''' <summary>
    ''' Password is a DataMember like the other fields, so it is serialized with the rest of the
    ''' account. Its metadata entry has no Required attribute, so an empty or Nothing password
    ''' passes validation.
    ''' </summary>
    Private _Password As String
    <DisplayName("Password")>
    <DataMember()>
    Public Property Password() As String
        Get
            Return Me._Password
        End Get
        Set(ByVal Value As String)
            Me._Password = Value
        End Set
    End Property

    Private _Name As String
    <DataMember()>
    <DisplayName("Nombre")>
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal Value As String)
            Me._Name = Value
        End Set
    End Property

    Private _Mail As String
    <DataMember()>
    <DisplayName("Mail")>
    Public Property Mail() As String
        Get
            Return Me._Mail
        End Get
        Set(ByVal Value As String)
            Me._Mail = Value
        End Set
    End Property

    ''' <summary>
    ''' The four Boolean flags have no initializer and default to False, so a new or partly filled
    ''' instance has every flag off.
    ''' </summary>
    Private _Technician As Boolean
    <DisplayName("Técnico")>
    <DataMember()>
    Public Property Technician() As Boolean
        Get
            Return Me._Technician
        End Get
        Set(ByVal Value As Boolean)
            Me._Technician = Value
        End Set
    End Property

    Private _SuperUser As Boolean
    <DataMember()>
    <DisplayName("SuperUser")>
    Public Property SuperUser() As Boolean
        Get
            Return Me._SuperUser
        End Get
        Set(ByVal Value As Boolean)
            Me._SuperUser = Value
        End Set
    End Property

    Private _Administrator As Boolean
    <DataMember()>
    <DisplayName("Administrador")>
    Public Property Administrator() As Boolean
        Get
            Return Me._Administrator
        End Get
        Set(ByVal Value As Boolean)
            Me._Administrator = Value
        End Set
    End Property

    Private _Ban As Boolean
    <DisplayName("Baneado")>
    <DataMember()>
    Public Property Ban() As Boolean
        Get
            Return Me._Ban
        End Get
        Set(ByVal Value As Boolean)
            Me._Ban = Value
        End Set
    End Property

    ''' <summary>
    ''' Only property names matter here: MetadataType applies each attribute to the outer property
    ''' with the same name, so renaming one side without the other drops that rule. Entries without
    ''' attributes add nothing.
    ''' </summary>
    Public Class POCOAdminlorvivexMetaData
        Public Property Id As Integer

        <Required(ErrorMessage:="El Usuario es obligatorio")>
        Public Property UserName As String

        Public Property Password As String

        <Required(ErrorMessage:="El Nombre es obligatorio")>
        Public Property Name As String

        <Required(ErrorMessage:="El Mail es obligatorio")>
        <Mail(ErrorMessage:="No es un Email Válido")>
        Public Property Mail As String

        Public Property SuperUser As Boolean

        Public Property Technician As Boolean

        Public Property Administrator As Boolean

        Public Property Ban As Boolean
    End Class
End Class
