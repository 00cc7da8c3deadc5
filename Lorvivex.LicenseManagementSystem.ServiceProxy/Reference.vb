' Defines the data contracts that carry client, user, request, license, distributor and
' administrator records, plus Ping and Profile messages, between this proxy and a service through
' DataContractSerializer. Each class holds private backing fields behind DataMember properties,
' which the serializer reads and writes by name, in ordinal order within a class, under the
' namespace in its DataContract attribute. POCORequests nests POCOClients and POCOLicenses, and
' Profile nests AgentServiceAction arrays, so those travel as child elements. Every class
' implements IExtensibleDataObject, keeping undeclared elements in ExtensionData for the next
' send. No class validates values or needs its members set in any order.
Option Strict On
Option Explicit On



''' <summary>
''' The serializer matches on the Name and Namespace given here, not on the VB class name. Renaming
''' the class alone changes nothing that is sent, but changing either string means incoming
''' POCOClients elements no longer bind to this type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="POCOClients", [Namespace]:="http://schemas.datacontract.org/2004/07/Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts")>  _
Public Class POCOClients
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject
    
    ''' <summary>
    ''' The serializer fills this with any incoming elements that match no DataMember of this class,
    ''' and writes them back out when the object is serialized again. A record that is received,
    ''' edited and returned therefore still carries members the service has and this side lacks. A
    ''' newly constructed instance holds Nothing here, which means there is nothing extra to write.
    ''' </summary>
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
    
    Private AddressField As String
    
    Private CIFField As String
    
    Private CityField As String
    
    ''' <summary>
    ''' Plain Integer, so a message without an Id element leaves 0 here, and a zero Id cannot be
    ''' told apart from a missing one.
    ''' </summary>
    Private IdField As Integer
    
    Private MailField As String
    
    Private NameField As String
    
    Private PasswordField As String
    
    ''' <summary>
    ''' If the element is absent this reads as False, the Boolean default, and cannot be told apart
    ''' from an explicit False.
    ''' </summary>
    Private PaymentsUpToDateField As Boolean
    
    Private PhoneField As String
    
    Private UserNameField As String
    
    ''' <summary>
    ''' Not marked DataMember, so it never appears as an element of its own; the serializer uses it
    ''' only through the IExtensibleDataObject interface to stash and replay unknown elements.
    ''' </summary>
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property
    
    ''' <summary>
    ''' With no Name argument the element name is the property name, Address, matched
    ''' case-sensitively. With no IsRequired the element may be missing on read, which leaves the
    ''' field Nothing rather than raising an error.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Address() As String
        Get
            Return Me.AddressField
        End Get
        Set
            Me.AddressField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property CIF() As String
        Get
            Return Me.CIFField
        End Get
        Set
            Me.CIFField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property City() As String
        Get
            Return Me.CityField
        End Get
        Set
            Me.CityField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Id() As Integer
        Get
            Return Me.IdField
        End Get
        Set
            Me.IdField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Mail() As String
        Get
            Return Me.MailField
        End Get
        Set
            Me.MailField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Name() As String
        Get
            Return Me.NameField
        End Get
        Set
            Me.NameField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Password() As String
        Get
            Return Me.PasswordField
        End Get
        Set
            Me.PasswordField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property PaymentsUpToDate() As Boolean
        Get
            Return Me.PaymentsUpToDateField
        End Get
        Set
            Me.PaymentsUpToDateField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Phone() As String
        Get
            Return Me.PhoneField
        End Get
        Set
            Me.PhoneField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property UserName() As String
        Get
            Return Me.UserNameField
        End Get
        Set
            Me.UserNameField = value
        End Set
    End Property
End Class

''' <summary>
''' The &amp; _ split only shortens the line. The two literals concatenate into one constant equal
''' to the namespace on POCOClients. Any character added at the break, such as a space, would yield
''' a different namespace, and the service's elements would not match it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="POCOUsers", [Namespace]:="http://schemas.datacontract.org/2004/07/Lorvivex.LicenseManagementSystem.ServiceLa"& _ 
    "yerContract.Contracts")>  _
Public Class POCOUsers
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject
    
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
    
    Private IdField As Integer
    
    Private PasswordField As String
    
    ''' <summary>
    ''' Plain string; nothing in this class restricts which values it may hold.
    ''' </summary>
    Private RoleField As String
    
    ''' <summary>
    ''' Integer on this contract, while POCOAdminlorvivex.SuperUser is Boolean. Each type must
    ''' match its own service schema, so the two must not be unified.
    ''' </summary>
    Private SuperUserField As Integer
    
    Private UserNameField As String
    
    ''' <summary>
    ''' Lowercase, unlike the Mail member of POCOClients, POCOUntrustedclients, POCODistributors and
    ''' POCOAdminlorvivex. The element name follows the property name exactly and XML names are
    ''' case-sensitive, so renaming this to Mail would stop it binding to a lowercase mail element.
    ''' </summary>
    Private mailField As String
    
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Id() As Integer
        Get
            Return Me.IdField
        End Get
        Set
            Me.IdField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Password() As String
        Get
            Return Me.PasswordField
        End Get
        Set
            Me.PasswordField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Role() As String
        Get
            Return Me.RoleField
        End Get
        Set
            Me.RoleField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Under Option Strict On, copying this value into POCOAdminlorvivex.SuperUser will not compile
    ''' without an explicit conversion. With CBool, 0 becomes False and any nonzero value, for
    ''' example 2, becomes True, so anything beyond zero versus nonzero is lost in that direction.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property SuperUser() As Integer
        Get
            Return Me.SuperUserField
        End Get
        Set
            Me.SuperUserField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property UserName() As String
        Get
            Return Me.UserNameField
        End Get
        Set
            Me.UserNameField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Ordinal comparison puts lowercase letters after all uppercase ones, so mail sorts after
    ''' UserName and is expected as the last element of a POCOUsers message. An element that arrives
    ''' out of that order is not bound to its property.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property mail() As String
        Get
            Return Me.mailField
        End Get
        Set
            Me.mailField = value
        End Set
    End Property
End Class

''' <summary>
''' Shares Address, CIF, City, Id, Mail, Name and Phone with POCOClients, adds ActivationDate and
''' IdAuthorizedKey, and has no Password, UserName or PaymentsUpToDate. The two are unrelated
''' contracts, so moving data from one to the other means copying the shared members one by one.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="POCOUntrustedclients", [Namespace]:="http://schemas.datacontract.org/2004/07/Lorvivex.LicenseManagementSystem.Ser"& _ 
    "viceLayerContract.Contracts")>  _
Public Class POCOUntrustedclients
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject
    
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
    
    ''' <summary>
    ''' Plain Date, so a message without this element leaves Date.MinValue, the Date default, rather
    ''' than an empty value; callers must treat Date.MinValue as missing.
    ''' </summary>
    Private ActivationDateField As Date
    
    Private AddressField As String
    
    Private CIFField As String
    
    Private CityField As String
    
    Private IdField As Integer
    
    ''' <summary>
    ''' Plain Integer, 0 when absent, unlike the Nullable(Of Integer) id members of POCORequests and
    ''' POCOLicenses, which can carry an explicit Nothing.
    ''' </summary>
    Private IdAuthorizedKeyField As Integer
    
    Private MailField As String
    
    Private NameField As String
    
    Private PhoneField As String
    
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ActivationDate() As Date
        Get
            Return Me.ActivationDateField
        End Get
        Set
            Me.ActivationDateField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Address() As String
        Get
            Return Me.AddressField
        End Get
        Set
            Me.AddressField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property CIF() As String
        Get
            Return Me.CIFField
        End Get
        Set
            Me.CIFField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property City() As String
        Get
            Return Me.CityField
        End Get
        Set
            Me.CityField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Id() As Integer
        Get
            Return Me.IdField
        End Get
        Set
            Me.IdField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IdAuthorizedKey() As Integer
        Get
            Return Me.IdAuthorizedKeyField
        End Get
        Set
            Me.IdAuthorizedKeyField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Mail() As String
        Get
            Return Me.MailField
        End Get
        Set
            Me.MailField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Name() As String
        Get
            Return Me.NameField
        End Get
        Set
            Me.NameField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Phone() As String
        Get
            Return Me.PhoneField
        End Get
        Set
            Me.PhoneField = value
        End Set
    End Property
End Class

''' <summary>
''' Holds one request's ids, dates and flags alongside three nested contracts: Client, Computer and
''' License. The nested objects travel whole as child elements inside each request. IdComputer and
''' the Computer object are separate members that nothing here keeps in step. POCOLicenses points
''' back only through its plain Integer IdRequest, not through an object reference, so a request and
''' its license form a tree that the serializer can write without reference tracking.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="POCORequests", [Namespace]:="http://schemas.datacontract.org/2004/07/Lorvivex.LicenseManagementSystem.Servic"& _ 
    "eLayerContract.Contracts")>  _
Public Class POCORequests
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject
    
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
    
    ''' <summary>
    ''' Nullable, unlike RequestDate. Nothing is written as a nil element and read back as Nothing,
    ''' so HasValue tells a missing date from a real one, which the plain Date RequestDate cannot
    ''' do.
    ''' </summary>
    Private AttendedDateField As System.Nullable(Of Date)
    
    Private AuthorizedKeyField As String
    
    Private AutomatedAttendField As Boolean
    
    Private ClientField As POCOClients
    
    ''' <summary>
    ''' Typed POCOComputers; like Client, it is stored and returned by reference and sent whole
    ''' inside the request.
    ''' </summary>
    Private ComputerField As POCOComputers
    
    Private GrantedField As Boolean
    
    Private IdField As Integer
    
    Private IdAgentField As Integer
    
    ''' <summary>
    ''' IdAttendedBy, IdComputer and IdDistributor are Nullable(Of Integer), while the other Id
    ''' members are plain Integer. Reading .Value on a nullable one when HasValue is False throws
    ''' InvalidOperationException, so test HasValue or use GetValueOrDefault first.
    ''' </summary>
    Private IdAttendedByField As System.Nullable(Of Integer)
    
    Private IdComputerField As System.Nullable(Of Integer)
    
    Private IdDistributorField As System.Nullable(Of Integer)
    
    ''' <summary>
    ''' IdInstalledVersion and IdVersion are two independent integers; nothing in this class
    ''' compares or relates them.
    ''' </summary>
    Private IdInstalledVersionField As Integer
    
    Private IdLicenseTypeField As Integer
    
    Private IdModeField As Integer
    
    Private IdRequestReasonField As Integer
    
    Private IdVersionField As Integer
    
    Private LicenseField As POCOLicenses
    
    Private RequestDateField As Date
    
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property AttendedDate() As System.Nullable(Of Date)
        Get
            Return Me.AttendedDateField
        End Get
        Set
            Me.AttendedDateField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property AuthorizedKey() As String
        Get
            Return Me.AuthorizedKeyField
        End Get
        Set
            Me.AuthorizedKeyField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Boolean, so a message lacking AutomatedAttend or Granted reads as False for that member.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property AutomatedAttend() As Boolean
        Get
            Return Me.AutomatedAttendField
        End Get
        Set
            Me.AutomatedAttendField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Returns the stored reference itself, so edits made through the returned POCOClients change
    ''' this request too. Nothing is written as a nil element and read back as Nothing.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Client() As POCOClients
        Get
            Return Me.ClientField
        End Get
        Set
            Me.ClientField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Computer() As POCOComputers
        Get
            Return Me.ComputerField
        End Get
        Set
            Me.ComputerField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Granted() As Boolean
        Get
            Return Me.GrantedField
        End Get
        Set
            Me.GrantedField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Id() As Integer
        Get
            Return Me.IdField
        End Get
        Set
            Me.IdField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IdAgent() As Integer
        Get
            Return Me.IdAgentField
        End Get
        Set
            Me.IdAgentField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IdAttendedBy() As System.Nullable(Of Integer)
        Get
            Return Me.IdAttendedByField
        End Get
        Set
            Me.IdAttendedByField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IdComputer() As System.Nullable(Of Integer)
        Get
            Return Me.IdComputerField
        End Get
        Set
            Me.IdComputerField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IdDistributor() As System.Nullable(Of Integer)
        Get
            Return Me.IdDistributorField
        End Get
        Set
            Me.IdDistributorField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IdInstalledVersion() As Integer
        Get
            Return Me.IdInstalledVersionField
        End Get
        Set
            Me.IdInstalledVersionField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IdLicenseType() As Integer
        Get
            Return Me.IdLicenseTypeField
        End Get
        Set
            Me.IdLicenseTypeField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IdMode() As Integer
        Get
            Return Me.IdModeField
        End Get
        Set
            Me.IdModeField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IdRequestReason() As Integer
        Get
            Return Me.IdRequestReasonField
        End Get
        Set
            Me.IdRequestReasonField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IdVersion() As Integer
        Get
            Return Me.IdVersionField
        End Get
        Set
            Me.IdVersionField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Nothing when the message carries no license or a nil one. Dereferencing it then, for example
    ''' License.Id, raises NullReferenceException, so check for Nothing first.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property License() As POCOLicenses
        Get
            Return Me.LicenseField
        End Get
        Set
            Me.LicenseField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property RequestDate() As Date
        Get
            Return Me.RequestDateField
        End Get
        Set
            Me.RequestDateField = value
        End Set
    End Property
End Class

''' <summary>
''' Carries one license's dates, revocation state and related ids. Revoked, AutoRevoked,
''' RevokedReason and IdRevokedBy are independent members. The class does not enforce, for instance,
''' that RevokedReason is filled only when Revoked is True, so code reading them must handle any
''' combination.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="POCOLicenses", [Namespace]:="http://schemas.datacontract.org/2004/07/Lorvivex.LicenseManagementSystem.Servic"& _ 
    "eLayerContract.Contracts")>  _
Public Class POCOLicenses
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject
    
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
    
    Private AutoRevokedField As Boolean
    
    ''' <summary>
    ''' CaducityDate and UpdateLimitDate are plain Date, so an absent element reads as
    ''' Date.MinValue. A check such as CaducityDate &lt; Date.Today would then treat that license as
    ''' already past the date, because Date.MinValue is earlier than any real date.
    ''' </summary>
    Private CaducityDateField As Date
    
    Private CounterKeyField As String
    
    Private IdField As Integer
    
    ''' <summary>
    ''' Nullable, like IdHiredProduct and IdRevokedBy, while IdRequest is a plain Integer. Nothing
    ''' here is sent as a nil element, not as 0.
    ''' </summary>
    Private IdCounterKeyAlgorithmField As System.Nullable(Of Integer)
    
    Private IdHiredProductField As System.Nullable(Of Integer)
    
    Private IdRequestField As Integer
    
    Private IdRevokedByField As System.Nullable(Of Integer)
    
    Private RevokedField As Boolean
    
    Private RevokedReasonField As String
    
    Private UpdateLimitDateField As Date
    
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property AutoRevoked() As Boolean
        Get
            Return Me.AutoRevokedField
        End Get
        Set
            Me.AutoRevokedField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property CaducityDate() As Date
        Get
            Return Me.CaducityDateField
        End Get
        Set
            Me.CaducityDateField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property CounterKey() As String
        Get
            Return Me.CounterKeyField
        End Get
        Set
            Me.CounterKeyField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Id() As Integer
        Get
            Return Me.IdField
        End Get
        Set
            Me.IdField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IdCounterKeyAlgorithm() As System.Nullable(Of Integer)
        Get
            Return Me.IdCounterKeyAlgorithmField
        End Get
        Set
            Me.IdCounterKeyAlgorithmField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IdHiredProduct() As System.Nullable(Of Integer)
        Get
            Return Me.IdHiredProductField
        End Get
        Set
            Me.IdHiredProductField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IdRequest() As Integer
        Get
            Return Me.IdRequestField
        End Get
        Set
            Me.IdRequestField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IdRevokedBy() As System.Nullable(Of Integer)
        Get
            Return Me.IdRevokedByField
        End Get
        Set
            Me.IdRevokedByField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Revoked() As Boolean
        Get
            Return Me.RevokedField
        End Get
        Set
            Me.RevokedField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property RevokedReason() As String
        Get
            Return Me.RevokedReasonField
        End Get
        Set
            Me.RevokedReasonField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property UpdateLimitDate() As Date
        Get
            Return Me.UpdateLimitDateField
        End Get
        Set
            Me.UpdateLimitDateField = value
        End Set
    End Property
End Class

''' <summary>
''' Members are read and written in ordinal order of their names, not in declaration order: Address,
''' CIF, City, Id, InstallationKey, Mail, Name, Notes, the three POCA_ members, the three POCT_
''' members, then Password, Phone, PostalCode and UserName. Because uppercase letters sort before
''' lowercase, CIF precedes City and POCT_Phone precedes Password.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="POCODistributors", [Namespace]:="http://schemas.datacontract.org/2004/07/Lorvivex.LicenseManagementSystem.Ser"& _ 
    "viceLayerContract.Contracts")>  _
Public Class POCODistributors
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject
    
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
    
    Private AddressField As String
    
    Private CIFField As String
    
    Private CityField As String
    
    Private IdField As Integer
    
    Private InstallationKeyField As String
    
    Private MailField As String
    
    Private NameField As String
    
    Private NotesField As String
    
    ''' <summary>
    ''' POCA_Mail, POCA_Name and POCA_Phone, like the POCT_ trio below, are independent strings.
    ''' Nothing here requires a trio to be filled in together or checks its format.
    ''' </summary>
    Private POCA_MailField As String
    
    Private POCA_NameField As String
    
    Private POCA_PhoneField As String
    
    Private POCT_MailField As String
    
    Private POCT_NameField As String
    
    Private POCT_PhoneField As String
    
    Private PasswordField As String
    
    Private PhoneField As String
    
    Private PostalCodeField As String
    
    Private UserNameField As String
    
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Address() As String
        Get
            Return Me.AddressField
        End Get
        Set
            Me.AddressField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property CIF() As String
        Get
            Return Me.CIFField
        End Get
        Set
            Me.CIFField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property City() As String
        Get
            Return Me.CityField
        End Get
        Set
            Me.CityField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Id() As Integer
        Get
            Return Me.IdField
        End Get
        Set
            Me.IdField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property InstallationKey() As String
        Get
            Return Me.InstallationKeyField
        End Get
        Set
            Me.InstallationKeyField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Mail() As String
        Get
            Return Me.MailField
        End Get
        Set
            Me.MailField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Name() As String
        Get
            Return Me.NameField
        End Get
        Set
            Me.NameField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Notes() As String
        Get
            Return Me.NotesField
        End Get
        Set
            Me.NotesField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property POCA_Mail() As String
        Get
            Return Me.POCA_MailField
        End Get
        Set
            Me.POCA_MailField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property POCA_Name() As String
        Get
            Return Me.POCA_NameField
        End Get
        Set
            Me.POCA_NameField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property POCA_Phone() As String
        Get
            Return Me.POCA_PhoneField
        End Get
        Set
            Me.POCA_PhoneField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property POCT_Mail() As String
        Get
            Return Me.POCT_MailField
        End Get
        Set
            Me.POCT_MailField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property POCT_Name() As String
        Get
            Return Me.POCT_NameField
        End Get
        Set
            Me.POCT_NameField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property POCT_Phone() As String
        Get
            Return Me.POCT_PhoneField
        End Get
        Set
            Me.POCT_PhoneField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Password() As String
        Get
            Return Me.PasswordField
        End Get
        Set
            Me.PasswordField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Phone() As String
        Get
            Return Me.PhoneField
        End Get
        Set
            Me.PhoneField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property PostalCode() As String
        Get
            Return Me.PostalCodeField
        End Get
        Set
            Me.PostalCodeField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property UserName() As String
        Get
            Return Me.UserNameField
        End Get
        Set
            Me.UserNameField = value
        End Set
    End Property
End Class

''' <summary>
''' Ban and SuperUser are Boolean on this contract. An incoming record without either element reads
''' as False for it, with no way to tell that apart from an explicit False.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="POCOAdminlorvivex", [Namespace]:="http://schemas.datacontract.org/2004/07/Lorvivex.LicenseManagementSystem.Se"& _ 
    "rviceLayerContract.Contracts")>  _
Public Class POCOAdminlorvivex
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject
    
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
    
    Private BanField As Boolean
    
    Private IdField As Integer
    
    Private MailField As String
    
    Private NameField As String
    
    Private PasswordField As String
    
    Private SuperUserField As Boolean
    
    Private UserNameField As String
    
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Ban() As Boolean
        Get
            Return Me.BanField
        End Get
        Set
            Me.BanField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Id() As Integer
        Get
            Return Me.IdField
        End Get
        Set
            Me.IdField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Mail() As String
        Get
            Return Me.MailField
        End Get
        Set
            Me.MailField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Name() As String
        Get
            Return Me.NameField
        End Get
        Set
            Me.NameField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Password() As String
        Get
            Return Me.PasswordField
        End Get
        Set
            Me.PasswordField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property SuperUser() As Boolean
        Get
            Return Me.SuperUserField
        End Get
        Set
            Me.SuperUserField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property UserName() As String
        Get
            Return Me.UserNameField
        End Get
        Set
            Me.UserNameField = value
        End Set
    End Property
End Class

''' <summary>
''' Carries an IdUnique string with two arrays: InformationTypes of SysInfoEnum values and Values of
''' strings. Nothing in this class ties Values(i) to InformationTypes(i) or checks that the two
''' lengths agree, so code that pairs them by index must compare both lengths first.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="Ping", [Namespace]:="http://schemas.datacontract.org/2004/07/Lorvivex.LicenseManagementSystem.ServiceLayer"& _ 
    "Contract.Contracts")>  _
Public Class Ping
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject
    
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
    
    Private IdUniqueField As String
    
    ''' <summary>
    ''' Must start with Global. Inside this nested namespace, a bare "Lorvivex" would resolve to
    ''' the Lorvivex namespace under ServiceProxy, and the rest of the path would not be found
    ''' there.
    ''' </summary>
    Private InformationTypesField() As Global.Lorvivex.LicenseManagementSystem.ServiceProxy.Lorvivex.LicenseManagementSystem.Misc.SysInfoEnum
    
    ''' <summary>
    ''' Nothing and an empty array are written differently: Nothing as a nil element, an empty array
    ''' as an element with no items. Each is read back as it was sent, so code reading Values must
    ''' check for Nothing before using Length.
    ''' </summary>
    Private ValuesField() As String
    
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property
    
    ''' <summary>
    ''' No format or uniqueness check happens in this class; whatever string the caller sets is sent
    ''' as is.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property IdUnique() As String
        Get
            Return Me.IdUniqueField
        End Get
        Set
            Me.IdUniqueField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Returns the stored array, not a copy, so assigning into an element of the returned array
    ''' changes this Ping directly.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property InformationTypes() As Global.Lorvivex.LicenseManagementSystem.ServiceProxy.Lorvivex.LicenseManagementSystem.Misc.SysInfoEnum()
        Get
            Return Me.InformationTypesField
        End Get
        Set
            Me.InformationTypesField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Values() As String()
        Get
            Return Me.ValuesField
        End Get
        Set
            Me.ValuesField = value
        End Set
    End Property
End Class

''' <summary>
''' Unlike the POCO classes, all four members here carry IsRequired:=True. Deserializing a Profile
''' whose message lacks any one of those elements throws SerializationException instead of leaving
''' that member at its default.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="Profile", [Namespace]:="http://schemas.datacontract.org/2004/07/Lorvivex.LicenseManagementSystem.ServiceLaye"& _ 
    "rContract.Contracts")>  _
Public Class Profile
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject
    
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
    
    ''' <summary>
    ''' Each AgentServiceAction in this array is written in full as a nested element, carrying its
    ''' own ExtensionData along with it.
    ''' </summary>
    Private _ExecuteActionsField() As AgentServiceAction
    
    Private _OthersField() As String
    
    Private _ProfileNameField As String
    
    Private _RequiredInformationField() As Global.Lorvivex.LicenseManagementSystem.ServiceProxy.Lorvivex.LicenseManagementSystem.Misc.SysInfoEnum
    
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property
    
    ''' <summary>
    ''' IsRequired demands only that the element be present, and a nil element satisfies it.
    ''' _ExecuteActions can therefore still arrive as Nothing and must be checked before iterating.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
    Public Property _ExecuteActions() As AgentServiceAction()
        Get
            Return Me._ExecuteActionsField
        End Get
        Set
            Me._ExecuteActionsField = value
        End Set
    End Property
    
    ''' <summary>
    ''' An empty array satisfies the requirement just as a populated one does, so a required member
    ''' can still hold no items.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
    Public Property _Others() As String()
        Get
            Return Me._OthersField
        End Get
        Set
            Me._OthersField = value
        End Set
    End Property
    
    ''' <summary>
    ''' The leading underscore is part of the element name, since no Name argument is given.
    ''' Dropping it from the property name would rename the element and break the required-member
    ''' check against incoming messages.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
    Public Property _ProfileName() As String
        Get
            Return Me._ProfileNameField
        End Get
        Set
            Me._ProfileNameField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
    Public Property _RequiredInformation() As Global.Lorvivex.LicenseManagementSystem.ServiceProxy.Lorvivex.LicenseManagementSystem.Misc.SysInfoEnum()
        Get
            Return Me._RequiredInformationField
        End Get
        Set
            Me._RequiredInformationField = value
        End Set
    End Property
End Class

''' <summary>
''' Describes one action as a command string, an argument array and a description, each required on
''' read as in Profile. The class only carries these values; nothing here runs the command or checks
''' the arguments.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="AgentServiceAction", [Namespace]:="http://schemas.datacontract.org/2004/07/Lorvivex.LicenseManagementSystem"& _ 
    ".ServiceLayerContract.Contracts")>  _
Public Class AgentServiceAction
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject
    
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
    
    Private _ActionCommandField As String
    
    Private _ArgumentsField() As String
    
    Private _DescriptionField As String
    
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
    Public Property _ActionCommand() As String
        Get
            Return Me._ActionCommandField
        End Get
        Set
            Me._ActionCommandField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Returned by reference, so editing an element of the returned array changes this action's
    ''' arguments. Any element may be Nothing, since nothing here checks the array's contents.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
    Public Property _Arguments() As String()
        Get
            Return Me._ArgumentsField
        End Get
        Set
            Me._ArgumentsField = value
        End Set
    End Property
    
    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
    Public Property _Description() As String
        Get
            Return Me._DescriptionField
        End Get
        Set
            Me._DescriptionField = value
        End Set
    End Property
End Class
