' Data contract for a per-client licence configuration row: a client, given by IdClient and CIF,
' and a product, paired with a licence type and optional update and expiry day counts. IdConfig
' and TableSource record which configuration entry and source table the values came from. The
' DisplayName labels are Spanish UI captions, and the nested metadata class repeats the property
' names so MetadataType can match them.
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

<DataContract()> <MetadataType(GetType(POCOlicenseconfigbyclientview.POCOlicenseconfigbyclientviewMetaData))>
Public Class POCOlicenseconfigbyclientview
      <DataMember()> <DisplayName("Id")>  _
          Public Property Id As System.Int32


    <DataMember()> <DisplayName("Id Cliente")>  _
    Public Property IdClient As System.Int32


    <DataMember()> <DisplayName("NIF/CIF")>  _
    Public Property CIF As System.String


    <DataMember()> <DisplayName("Id Producto")> _
    Public Property IdProduct As System.Int32


    <DataMember()> <DisplayName("Producto")>  _
    Public Property Product As System.String

    ''' <summary>
    ''' Serialized under the lower-case name isDeterminant, so changing its case also changes the
    ''' contract member name that clients expect.
    ''' </summary>
    <DataMember()> <DisplayName("Es Condicionante")>  _
    Public Property isDeterminant As System.Boolean

    <DataMember()> <DisplayName("Id Tipo Licencia")>  _
    Public Property IdLicenseType As System.Int32

    <DataMember()> <DisplayName("Tipo de Licencia")>  _
    Public Property Licensetype As System.String

    ''' <summary>
    ''' UpdateDays and CaducityDays are nullable, so a missing count is Nothing and stays distinct
    ''' from 0 days once serialized.
    ''' </summary>
    <DataMember()> _
    <DisplayName("Dias de Actualización")> _
    Public Property UpdateDays As System.Nullable(Of Int32)

    <DataMember()> _
    <DisplayName("Días de Caducidad")> _
    Public Property CaducityDays As System.Nullable(Of Int32)

    ''' <summary>
    ''' Unlike IdClient and IdProduct, IdConfig is nullable, so a row can carry no configuration id
    ''' while still naming a client and a product.
    ''' </summary>
    <DataMember()> <DisplayName("Id Configuración")> _
    Public Property IdConfig As System.Nullable(Of Int32)

    <DataMember()> <DisplayName("Tabla de Origen de la Configuración")> _
          Public Property TableSource As System.String


    Public Class POCOlicenseconfigbyclientviewMetaData


        Public Property Id As System.Int32
        Public Property IdClient As System.Int32


        Public Property CIF As System.String

        Public Property IdProduct As System.Int32

        Public Property Product As System.String

        Public Property isDeterminant As System.Boolean

        Public Property IdLicenseType As System.Int32

        Public Property Licensetype As System.String
        Public Property UpdateDays As System.Nullable(Of Int32)
        Public Property CaducityDays As System.Nullable(Of Int32)
        Public Property IdConfig As System.Nullable(Of Int32)

        Public Property TableSource As System.String


    End Class
End Class
