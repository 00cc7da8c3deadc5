''' <summary>
''' Carries the result of a successful LicenseFile.CheckForExecuteVersion lookup: the matched data
''' node's additional key/value data, its license type name, its product mode text and its expiry
''' date as a string. The properties only store values and never check them. AdditionalData points
''' to the same collection object that the matched node holds, not to a copy.
''' </summary>
Public Class LicenseCheckExecuteVersionInfo

    Private _AdditionalData As Misc.LicenseFileDataNodeAdditionalData
    Property AdditionalData As Misc.LicenseFileDataNodeAdditionalData
        Get
            Return _AdditionalData
        End Get
        Set(value As Misc.LicenseFileDataNodeAdditionalData)
            _AdditionalData = value
        End Set
    End Property

    Private _ExpireDate As String
    Property ExpireDate As String
        Get
            Return _ExpireDate
        End Get
        Set(value As String)
            _ExpireDate = value
        End Set
    End Property

    Private _LicenseType As String
    Property LicenseType As String

        Get
            Return _LicenseType
        End Get
        Set(value As String)
            _LicenseType = value
        End Set
    End Property

    Private _ProductMode As String
    Property ProductMode As String
        Get
            Return _ProductMode
        End Get
        Set(value As String)
            _ProductMode = value
        End Set
    End Property



End Class
