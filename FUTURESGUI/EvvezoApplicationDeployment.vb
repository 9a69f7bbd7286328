''' <summary>
''' Gives the rest of the program access to ClickOnce deployment details without depending on the
''' deployment runtime, by reading every value from environment variables named "ClickOnce_…". The
''' shared IsNetworkDeployed flag is parsed once and cached. CurrentDeployment uses that flag to
''' decide whether to hand out the single instance or Nothing. Instance properties re-read their
''' variable on every access, and a missing or unparsable value comes back as Nothing, False or
''' DateTime.MinValue rather than an exception.
''' </summary>
Public Class EvvezoApplicationDeployment
    ' ********************************************************************************************************
    ' This wrapper class wraps access to ClickOnce deployment information so that we can integrate it into 
    ' Evvezo, but not need to depend on it for debugging. This is important, since ApplicationDeployment
    ' can be obtained only from applications running in a ClickOnce deployment instance. In addition, in hybrid 
    ' and Webdeploy cases, it is desirable that in-app updating be disabled entirely. 
    ' ********************************************************************************************************

    Private Shared m_currentDeployment As EvvezoApplicationDeployment = Nothing
    ''' <summary>
    ''' A separate flag is needed because Nothing is a valid cached result when the application is
    ''' not network deployed, so a null check alone would redo the lookup on every call.
    ''' </summary>
    Private Shared m_currentDeploymentInitialized As Boolean = False
    Private Shared m_isNetworkDeployed As Boolean = False
    Private Shared m_isNetworkDeployedInitialized As Boolean = False

    Public Shared ReadOnly Property IsNetworkDeployed() As Boolean
        Get
            ' The variable is read only on first access, so changing it later in the process has
            ' no effect on this value.
            If Not m_isNetworkDeployedInitialized Then
                ' Test for ClickOnce deployment. The deployment information is read from environment variables,
                ' so it is available everywhere in the application.
                Boolean.TryParse(Environment.GetEnvironmentVariable("ClickOnce_IsNetworkDeployed"), m_isNetworkDeployed)
                m_isNetworkDeployedInitialized = True
            End If
            Return m_isNetworkDeployed
        End Get
    End Property

    Public Shared ReadOnly Property CurrentDeployment() As EvvezoApplicationDeployment
        Get
            If Not m_currentDeploymentInitialized Then
                ' Callers must check for Nothing before using any instance property, because a
                ' non-deployed run never gets an instance.
                m_currentDeployment = If(IsNetworkDeployed, New EvvezoApplicationDeployment(), Nothing)
                m_currentDeploymentInitialized = True
            End If
            Return m_currentDeployment
        End Get
    End Property

    Public ReadOnly Property ActivationUri() As Uri
        Get
            Dim activationUri_ As Uri = Nothing
            ' Only absolute URIs are accepted, so a missing or relative value such as "folder/app"
            ' leaves the result as Nothing.
            Uri.TryCreate(Environment.GetEnvironmentVariable("ClickOnce_ActivationUri"), UriKind.Absolute, activationUri_)
            Return activationUri_
        End Get
    End Property

    Public ReadOnly Property CurrentVersion() As Version
        Get
            Dim currentVersion_ As Version = Nothing
            Version.TryParse(Environment.GetEnvironmentVariable("ClickOnce_CurrentVersion"), currentVersion_)
            Return currentVersion_
        End Get
    End Property

    Public ReadOnly Property DataDirectory() As String
        Get
            ' Returned as the raw string, which is Nothing when the variable is unset.
            Return Environment.GetEnvironmentVariable("ClickOnce_DataDirectory")
        End Get
    End Property

    Public ReadOnly Property IsFirstRun() As Boolean
        Get
            Dim isFirstRun_ As Boolean = False
            ' Boolean.TryParse accepts "True" or "false" in any case; any other text or an unset
            ' variable leaves the result False.
            Boolean.TryParse(Environment.GetEnvironmentVariable("ClickOnce_IsFirstRun"), isFirstRun_)
            Return isFirstRun_
        End Get
    End Property

    Public ReadOnly Property TimeOfLastUpdateCheck() As DateTime
        Get
            ' DateTime.TryParse uses the current culture, and on failure it sets the result to
            ' MinValue, so MinValue means the time is unknown.
            Dim timeOfLastUpdateCheck_ As DateTime = DateTime.MinValue
            DateTime.TryParse(Environment.GetEnvironmentVariable("ClickOnce_TimeOfLastUpdateCheck"), timeOfLastUpdateCheck_)
            Return timeOfLastUpdateCheck_
        End Get
    End Property

    Public ReadOnly Property UpdatedApplicationFullName() As String
        Get
            Return Environment.GetEnvironmentVariable("ClickOnce_UpdatedApplicationFullName")
        End Get
    End Property

    Public ReadOnly Property UpdatedVersion() As Version
        Get
            Dim updatedVersion_ As Version = Nothing
            Version.TryParse(Environment.GetEnvironmentVariable("ClickOnce_UpdatedVersion"), updatedVersion_)
            Return updatedVersion_
        End Get
    End Property

    Public ReadOnly Property UpdateLocation() As Uri
        Get
            Dim updateLocation_ As Uri = Nothing
            Uri.TryCreate(Environment.GetEnvironmentVariable("ClickOnce_UpdateLocation"), UriKind.Absolute, updateLocation_)
            Return updateLocation_
        End Get
    End Property

    Public ReadOnly Property LauncherVersion() As Version
        Get
            Dim launcherVersion_ As Version = Nothing
            Version.TryParse(Environment.GetEnvironmentVariable("ClickOnce_LauncherVersion"), launcherVersion_)
            Return launcherVersion_
        End Get
    End Property

    ''' <summary>
    ''' The constructor is private so that CurrentDeployment is the only way to obtain an instance.
    ''' </summary>
    Private Sub New()
    End Sub
End Class
