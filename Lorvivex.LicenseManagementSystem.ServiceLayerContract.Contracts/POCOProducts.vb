' Holds a product record: its key, name, description, a determinant flag and a linked determinant
' license product. Only Id, Product and Description carry DataMember. The DataContract serializer
' therefore leaves IsDeterminant and DeterminantLicenseProduct out, and a receiver sees them at
' their defaults, False and Nothing. The nested metadata class, bound by MetadataType, makes the
' name and description required.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<MetadataType(GetType(POCOProducts.POCOProductsMetaData))> _
<DataContract()> _
Public Class POCOProducts

#Region "Private Variables"

    Private _Id As Integer

    Private _Product As String

    Private _Description As String

    Private _IsDeterminant As Boolean

    Private _DeterminantLicenseProduct As POCODeterminantlicenseproduct

#End Region

    <DataMember()> <DisplayName("Id")>
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property

    <DisplayName("Producto")> _
    <DataMember()> _
    Public Property Product() As String
        Get
            Return _Product
        End Get
        Set(ByVal value As String)
            _Product = value
        End Set
    End Property

    <DisplayName("Descripcion")> _
    <DataMember()> _
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            _Description = value
        End Set
    End Property

    ''' <summary>
    ''' DisplayName gives this flag a UI label, but without DataMember it is not part of the service
    ''' payload.
    ''' </summary>
    <DisplayName("Es Condicionante")> _
    Public Property IsDeterminant() As Boolean
        Get
            Return _IsDeterminant
        End Get
        Set(ByVal value As Boolean)
            _IsDeterminant = value
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing until assigned, and it has no id field beside it in this class.
    ''' </summary>
    Public Property DeterminantLicenseProduct() As POCODeterminantlicenseproduct
        Get
            Return _DeterminantLicenseProduct
        End Get
        Set(ByVal value As POCODeterminantlicenseproduct)
            _DeterminantLicenseProduct = value
        End Set
    End Property

    Public Class POCOProductsMetaData

        Public Property Id() As Integer

        ''' <summary>
        ''' Required rejects Nothing, empty and whitespace-only strings; the same rule applies to
        ''' Description below.
        ''' </summary>
        <Required(ErrorMessage:="El nombre es obligatorio")>
        Public Property Product() As String

        <Required(ErrorMessage:="La descripción es obligatoria")>
        Public Property Description() As String

        Public Property IsDeterminant() As Boolean

    End Class

End Class
