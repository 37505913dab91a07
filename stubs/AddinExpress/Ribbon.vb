' Stand-in for the ribbon controls of Add-in Express (AddinExpress.MSO.ADXRibbonTab, ADXRibbonGroup,
' ADXRibbonMenu, ADXRibbonButton, the separators, IRibbonControl and their event args). No Office
' ribbon draws them: the host walks tabs -> groups -> Controls, reads Caption and Visible, and
' calls RaiseOnCreate / PerformClick / RaisePropertyChanging where Office would call back.

''' <summary>Which ribbons a control is on, as the designer sets it.</summary>
<Flags()> Public Enum ADXRibbons
    None = 0
    Inspectors = 102655
    Explorer = 16777216
End Enum

Public Enum ADXRibbonXControlSize
    Regular = 0
    Large = 1
End Enum

''' <summary>What a ribbon callback hands to a click handler.</summary>
Public Interface IRibbonControl
    ReadOnly Property Id As String
    ReadOnly Property Tag As String
    ''' <summary>The explorer or inspector the control was used in.</summary>
    ReadOnly Property Context As Object
End Interface

''' <summary>The members that every ribbon control here shares.</summary>
Public MustInherit Class ADXRibbonItem
    Inherits Component

    Public Property Id As String = ""
    Public Property Caption As String = ""
    Public Property Tag As String = ""
    Public Property Visible As Boolean = True
    Public Property Ribbons As ADXRibbons
    Public Property ImageTransparentColor As System.Drawing.Color
    Public ReadOnly Property Controls As New List(Of ADXRibbonItem)
    ''' <summary>How often Invalidate was called, so a host can tell that the control changed.</summary>
    Public ReadOnly Property InvalidateCount As Integer
        Get
            Return mInvalidateCount
        End Get
    End Property
    Private mInvalidateCount As Integer

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
    End Sub

    Public Sub Invalidate()
        mInvalidateCount += 1
    End Sub
End Class

Public Class ADXRibbonTab
    Inherits ADXRibbonItem

    ''' <summary>The contextual tab set the tab belongs to, e.g. "Outlook.TabSetAppointment".</summary>
    Public Property Context As String = ""
    Public Property IdMso As String = ""
    Public Property InsertBeforeIdMso As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub
End Class

Public Class ADXRibbonPropertyChangingEventArgs
    Inherits EventArgs

    Public ReadOnly Property PropertyType As Integer
    Public ReadOnly Property Context As Object

    Public Sub New(ByVal propertyType As Integer, ByVal context As Object)
        Me.PropertyType = propertyType
        Me.Context = context
    End Sub
End Class

Public Class ADXRibbonGroup
    Inherits ADXRibbonItem

    Public Event PropertyChanging(ByVal sender As Object, ByVal e As ADXRibbonPropertyChangingEventArgs)

    Public Property InsertBeforeIdMso As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub

    ''' <summary>Called by the host when the ribbon asks for a property of the group in a context.</summary>
    Public Function RaisePropertyChanging(ByVal propertyType As Integer, ByVal context As Object) As ADXRibbonPropertyChangingEventArgs
        Dim e As New ADXRibbonPropertyChangingEventArgs(propertyType, context)
        RaiseEvent PropertyChanging(Me, e)
        Return e
    End Function
End Class

''' <summary>Fills a dynamic menu: the controls go straight into the menu's Controls.</summary>
Public Class ADXRibbonCreateMenuEventArgs
    Inherits EventArgs

    Private ReadOnly mMenu As ADXRibbonMenu

    Public Sub New(ByVal menu As ADXRibbonMenu)
        mMenu = menu
    End Sub

    Public ReadOnly Property Controls As List(Of ADXRibbonItem)
        Get
            Return mMenu.Controls
        End Get
    End Property

    Public Sub Clear()
        mMenu.Controls.Clear()
    End Sub

    Public Sub AddControl(ByVal control As ADXRibbonItem)
        mMenu.Controls.Add(control)
    End Sub
End Class

Public Class ADXRibbonMenu
    Inherits ADXRibbonItem

    Public Event OnCreate(ByVal sender As Object, ByVal e As ADXRibbonCreateMenuEventArgs)

    Public Property Dynamic As Boolean
    Public Property Image As Integer = -1
    Public Property ImageList As System.Windows.Forms.ImageList
    Public Property ImageMso As String = ""
    Public Property Size As ADXRibbonXControlSize

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub

    ''' <summary>Called by the host when the menu opens; returns the args whose Controls it now holds.</summary>
    Public Function RaiseOnCreate() As ADXRibbonCreateMenuEventArgs
        Dim e As New ADXRibbonCreateMenuEventArgs(Me)
        RaiseEvent OnCreate(Me, e)
        Return e
    End Function
End Class

Public Class ADXRibbonButton
    Inherits ADXRibbonItem

    Public Event OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean)

    Public Property ImageMso As String = ""
    Public Property Size As ADXRibbonXControlSize
    Public Property SuperTip As String = ""
    Public Property Description As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub

    ''' <summary>Called by the host when the button is clicked in the given explorer or inspector.</summary>
    Public Sub PerformClick(Optional ByVal context As Object = Nothing, Optional ByVal pressed As Boolean = False)
        RaiseEvent OnClick(Me, New RibbonControl(Id, Tag, context), pressed)
    End Sub

    Private Class RibbonControl
        Implements IRibbonControl

        Private ReadOnly mId, mTag As String
        Private ReadOnly mContext As Object

        Public Sub New(ByVal id As String, ByVal tag As String, ByVal context As Object)
            mId = id
            mTag = tag
            mContext = context
        End Sub

        Public ReadOnly Property Id As String Implements IRibbonControl.Id
            Get
                Return mId
            End Get
        End Property

        Public ReadOnly Property Tag As String Implements IRibbonControl.Tag
            Get
                Return mTag
            End Get
        End Property

        Public ReadOnly Property Context As Object Implements IRibbonControl.Context
            Get
                Return mContext
            End Get
        End Property
    End Class
End Class

Public Class ADXRibbonSeparator
    Inherits ADXRibbonItem

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub
End Class

''' <summary>A separator inside a menu, with a heading.</summary>
Public Class ADXRibbonMenuSeparator
    Inherits ADXRibbonItem

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub
End Class
