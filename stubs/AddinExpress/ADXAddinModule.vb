' Stand-in for the add-in module base class of Add-in Express (AddinExpress.MSO.ADXAddinModule).
' There is no COM here: the program that loads the add-in (stubs/OutlookHost) creates the module,
' sets HostApplication and calls the Raise* methods to fire its events.

Public Enum ADXOfficeHostApp
    ohaOutlook = 1
End Enum

Public Class ADXAddinModule
    Inherits Component

    Private Shared mCurrentInstance As ADXAddinModule
    Private mContainer As IContainer

    Public Event AddinInitialize(ByVal sender As Object, ByVal e As EventArgs)
    Public Event AddinStartupComplete(ByVal sender As Object, ByVal e As EventArgs)
    Public Event OnRibbonBeforeCreate(ByVal sender As Object, ByVal ribbonId As String)

    ''' <summary>The application object of the host (Outlook), set by the host before AddinInitialize.</summary>
    Public Property HostApplication As Object
    Public Property AddinName As String = ""
    Public Property Description As String = ""
    Public Property SupportedApps As ADXOfficeHostApp

    Public Sub New()
        mCurrentInstance = Me
    End Sub

    ''' <summary>The module created last.</summary>
    Public Shared ReadOnly Property CurrentInstance As ADXAddinModule
        Get
            Return mCurrentInstance
        End Get
    End Property

    ''' <summary>Nothing is registered without COM.</summary>
    Public Shared Sub ADXRegister(ByVal t As Type)
    End Sub

    Public Shared Sub ADXUnregister(ByVal t As Type)
    End Sub

    ''' <summary>The container that holds the module's tabs, command bars and event components.</summary>
    Public Overridable Function GetContainer() As IContainer
        If mContainer Is Nothing Then mContainer = New Container()
        Return mContainer
    End Function

    ''' <summary>Nothing was placed in a host's own menus, so there is nothing to remove.</summary>
    Public Overridable Sub UninstallControls()
    End Sub

    Public Sub RaiseAddinInitialize()
        RaiseEvent AddinInitialize(Me, EventArgs.Empty)
    End Sub

    Public Sub RaiseOnRibbonBeforeCreate(ByVal ribbonId As String)
        RaiseEvent OnRibbonBeforeCreate(Me, ribbonId)
    End Sub

    Public Sub RaiseAddinStartupComplete()
        RaiseEvent AddinStartupComplete(Me, EventArgs.Empty)
    End Sub
End Class
