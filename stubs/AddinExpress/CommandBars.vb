' Stand-in for the command-bar controls of Add-in Express (AddinExpress.MSO.ADXOlExplorerCommandBar,
' ADXOlInspectorCommandBar, ADXCommandBarButton, ADXCommandBarPopup, ADXClick_EventHandler). No
' Office command bar draws them: the host walks the bars' Controls, reads Caption and Visible, and
' calls PerformClick where Office would report a click.

''' <summary>The Outlook item types an explorer bar is shown for, as the designer sets them.</summary>
<Flags()> Public Enum ADXOlExplorerItemTypes
    None = 0
End Enum

''' <summary>The Outlook item types an inspector bar is shown for, as the designer sets them.</summary>
<Flags()> Public Enum ADXOlInspectorItemTypes
    None = 0
End Enum

Public Enum ADXMsoButtonStyle
    adxMsoButtonIcon = 1
    adxMsoButtonIconAndCaption = 3
End Enum

Public Delegate Sub ADXClick_EventHandler(ByVal sender As Object)

''' <summary>The members that the bars, buttons and popups here share.</summary>
Public MustInherit Class ADXCommandBarItem
    Inherits Component

    Public Property Caption As String = ""
    Public Property ControlTag As String = ""
    Public Property Tag As String = ""
    Public Property Visible As Boolean = True
    Public Property Enabled As Boolean = True
    Public Property BeginGroup As Boolean
    Public Property Temporary As Boolean
    Public Property UpdateCounter As Integer
    Public Property ImageTransparentColor As System.Drawing.Color
    Public ReadOnly Property Controls As New List(Of ADXCommandBarItem)

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
    End Sub
End Class

Public Class ADXOlExplorerCommandBar
    Inherits ADXCommandBarItem

    Public Property CommandBarName As String = ""
    Public Property CommandBarTag As String = ""
    Public Property ItemTypes As ADXOlExplorerItemTypes

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub
End Class

Public Class ADXOlInspectorCommandBar
    Inherits ADXCommandBarItem

    Public Property CommandBarName As String = ""
    Public Property CommandBarTag As String = ""
    Public Property ItemTypes As ADXOlInspectorItemTypes
    Public Property UseForRibbon As Boolean

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub
End Class

Public Class ADXCommandBarPopup
    Inherits ADXCommandBarItem

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub
End Class

Public Class ADXCommandBarButton
    Inherits ADXCommandBarItem

    Public Event Click As ADXClick_EventHandler

    Public Property Id As String = ""
    Public Property FaceID As Integer
    Public Property Style As ADXMsoButtonStyle
    Public Property DescriptionText As String = ""
    Public Property TooltipText As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub

    ''' <summary>Would push the button's properties to the Office control; here the host reads them directly.</summary>
    Public Sub UpdateControlObj(ByVal addinModule As ADXAddinModule)
    End Sub

    ''' <summary>Called by the host when the button is clicked.</summary>
    Public Sub PerformClick()
        RaiseEvent Click(Me)
    End Sub
End Class
