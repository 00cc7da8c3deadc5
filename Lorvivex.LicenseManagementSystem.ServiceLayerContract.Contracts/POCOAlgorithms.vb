' Holds an algorithm record for the service contract: its text, information, description and
' observations, the id of the version-product it belongs to, and its list of POCOAuthorizedkeys.
' Serialization is opt-in under DataContract, and only Id, Algorithm, AlgorithmInformation and
' Observations carry DataMember. The other three properties therefore stay at their defaults on
' the receiving side. The nested metadata class linked by MetadataType has no attributes, so no
' validation rules apply.
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

<DataContract()>
<MetadataType(GetType(POCOAlgorithms.POCOAlgorithmsMetaData))>
Public Class POCOAlgorithms

#Region "Propiedades"

    
    Private _Id As Integer
    <DisplayName("Id")>
    <DataMember()>
    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal Value As Integer)
            Me._Id = Value
        End Set
    End Property

    
    Private _Algorithm As String
    <DataMember()>
    <DisplayName("Algoritmo")>
    Public Property Algorithm() As String
        Get
            Return Me._Algorithm
        End Get
        Set(ByVal Value As String)
            Me._Algorithm = Value
        End Set
    End Property

    
    Private _AlgorithmInformation As String
    <DataMember()>
    <DisplayName("Información")>
    Public Property AlgorithmInformation() As String
        Get
            Return Me._AlgorithmInformation
        End Get
        Set(ByVal Value As String)
            Me._AlgorithmInformation = Value
        End Set
    End Property

    
    ''' <summary>
    ''' Without DataMember, Description is left out when the object is serialized and arrives as
    ''' Nothing.
    ''' </summary>
    Private _Description As String
    <DisplayName("Descripción")>
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal Value As String)
            Me._Description = Value
        End Set
    End Property

    
    Private _Observations As String
    <DisplayName("Observaciones")>
    <DataMember()>
    Public Property Observations() As String
        Get
            Return Me._Observations
        End Get
        Set(ByVal Value As String)
            Me._Observations = Value
        End Set
    End Property

    
    ''' <summary>
    ''' This property is not serialized either, so it arrives as 0.
    ''' </summary>
    Private _IdVersionProductmode As Integer
    <DisplayName("Versión-Producto")>
    Public Property IdVersionProductmode() As Integer
        Get
            Return Me._IdVersionProductmode
        End Get
        Set(ByVal Value As Integer)
            Me._IdVersionProductmode = Value
        End Set
    End Property

    ''' <summary>
    ''' AuthorizedKeys is neither serialized nor initialized, so it is Nothing until assigned. The
    ''' setter keeps the caller's list reference rather than copying the list.
    ''' </summary>
    Private _AuthorizedKeys As List(Of POCOAuthorizedkeys)
    <DisplayName("Licencias Preactivadas")>
    Public Property AuthorizedKeys() As List(Of POCOAuthorizedkeys)
        Get
            Return Me._AuthorizedKeys
        End Get
        Set(value As List(Of POCOAuthorizedkeys))
            Me._AuthorizedKeys = value
        End Set
    End Property


#End Region

    Public Class POCOAlgorithmsMetaData
        Public Property Id As Integer
        Public Property Algorithm As String
        Public Property AlgorithmInformation As String
        Public Property Description As String
        Public Property Observations As String
        Public Property IdVersionProductmode As Integer
    End Class
End Class
