Imports System
Imports Microsoft.Practices.Unity
Imports System.Configuration
Imports Microsoft.Practices.Unity.Configuration

Namespace Main
''' <summary>
''' Loads the Unity configuration once, when the type is first used, and exposes the result through
''' the shared Container.
''' </summary>
Public NotInheritable Class MiscIoC
    Public Shared Container As UnityContainer
    Private ReadOnly _ConfigurationFilePath As String = ".\IoC\MiscUnity.Config"
    Private ReadOnly _SecondaryConfigurationFilePath As String = ".\MiscUnity.Config"
    Private _Map As New ExeConfigurationFileMap()
    Private _Config As System.Configuration.Configuration
    Private _Section As UnityConfigurationSection = New UnityConfigurationSection()

    Private Function GetContainer() As IUnityContainer

        ' A missing file yields no "unity" section rather than an exception, so each later attempt
        ' checks for Nothing.
        _Map.ExeConfigFilename = _ConfigurationFilePath
        _Config = ConfigurationManager.OpenMappedExeConfiguration(_Map, ConfigurationUserLevel.None)
        _Section = CType(_Config.GetSection("unity"), UnityConfigurationSection)

        Dim rootRunPath As String = String.Empty
        Dim APPPath As String = String.Empty
        Dim CommonAppDataPath As String = String.Empty

        If _Section Is Nothing Then

            'Try to load the file from the installation root deploing
            Try
                ' Substring(1) drops the leading ".", e.g. "C:\site\" gives
                ' "C:\site\bin\IoC\MiscUnity.Config". The Catch also covers failures outside an
                ' ASP.NET host; a malformed file is reported, as in the other attempts.
                rootRunPath = System.Web.Hosting.HostingEnvironment.ApplicationPhysicalPath + "bin" + _ConfigurationFilePath.Substring(1)
                TryLoadSectionFromPath(rootRunPath)
            Catch ex As Exception When Not TypeOf ex Is ConfigurationErrorsException
                _Section = Nothing
            End Try

        End If

        If _Section Is Nothing Then
            TryLoadSectionFromPath(_SecondaryConfigurationFilePath)
        End If

        If _Section Is Nothing Then

            'Try to load the file from the all users profile path
            APPPath = System.Environment.GetEnvironmentVariable("ALLUSERSPROFILE") + "\Lorvivex\licenses" + _ConfigurationFilePath
            TryLoadSectionFromPath(APPPath)
        End If

        If _Section Is Nothing Then

            'Try to load the file from the global appData program path
            APPPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\Lorvivex\Licenses\" + _ConfigurationFilePath
            TryLoadSectionFromPath(APPPath)
        End If

        If _Section Is Nothing Then

            'Try to load the file from the commonaplicationData path Lorvivex\licenses
            CommonAppDataPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) + "\Lorvivex\Licenses\" + _ConfigurationFilePath
            TryLoadSectionFromPath(CommonAppDataPath)
        End If

        If _Section Is Nothing Then
            ' The message lists the tried paths, each after the marker 1, 2 or 3. By this point
            ' APPPath holds the CommonApplicationData attempt.
            Dim message As String = "1" + rootRunPath + "2" + APPPath + "3" + System.IO.Path.GetFullPath(_SecondaryConfigurationFilePath)
            Throw New System.IO.FileNotFoundException(message)
        End If

        Dim Container = New UnityContainer()
        ' Registrations come only from the container element named "container".
        _Section.Configure(Container, "container")

        Return Container

    End Function

    Private Sub TryLoadSectionFromPath(Path As String)
        _Map.ExeConfigFilename = Path
        _Config = ConfigurationManager.OpenMappedExeConfiguration(_Map, ConfigurationUserLevel.None)
        _Section = CType(_Config.GetSection("unity"), UnityConfigurationSection)
    End Sub

    ''' <summary>
    ''' Created during shared initialization. If the search fails, every use of MiscIoC in the
    ''' process throws TypeInitializationException.
    ''' </summary>
    Public Shared ReadOnly Instance As New MiscIoC
    Private Sub New()
        Container = CType(GetContainer(), UnityContainer)
    End Sub
End Class
End Namespace
