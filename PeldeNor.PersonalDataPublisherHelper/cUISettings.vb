''' <summary>
''' Window and column sizes of the mapping dialogs and the SharePoint list chooser, kept in the
''' registry beside the other settings. Missing values give the designers' sizes.
''' </summary>
Public Class cUISettings
    ''' <summary>
    ''' These three widths size the mapping dialog's columns, and they are kept with the window size
    ''' so the layout is restored together.
    ''' </summary>
    Public MappingUI_OutlookFieldWidth As Integer
    Public MappingUI_DataTypeWidth As Integer
    Public MappingUI_SharePointFieldWidth As Integer
    ''' <summary>
    ''' The window state is stored as a plain integer, with 0 when nothing is saved.
    ''' </summary>
    Public MappingUI_WindowState As Integer
    Public MappingUI_Width As Integer
    Public MappingUI_Height As Integer
    Public SPListDialog_Width As Integer
    Public SPListDialog_Height As Integer

    ''' <summary>
    ''' Each key passes a default as text for when no value is saved. The result is converted
    ''' implicitly to Integer on assignment. Key names must match those in SaveMappingUIValues, or
    ''' saved sizes are never read back.
    ''' </summary>
    Public Sub ReadMappingUIValues()
        MappingUI_OutlookFieldWidth = ReadSettingFromRegistry("", "MappingUI_OutlookFieldWidth", "220")
        MappingUI_DataTypeWidth = ReadSettingFromRegistry("", "MappingUI_DataTypeWidth", "90")
        MappingUI_SharePointFieldWidth = ReadSettingFromRegistry("", "MappingUI_SharePointFieldWidth", "220")
        MappingUI_WindowState = ReadSettingFromRegistry("", "MappingUI_WindowState", "0")
        MappingUI_Width = ReadSettingFromRegistry("", "MappingUI_Width", "700")
        MappingUI_Height = ReadSettingFromRegistry("", "MappingUI_Height", "695")
    End Sub

    ''' <summary>
    ''' This writes whatever the fields hold, so the dialog must copy its current sizes into them
    ''' first. Otherwise the values read earlier are written back unchanged.
    ''' </summary>
    Public Sub SaveMappingUIValues()
        WriteSettingToRegistry("", "MappingUI_OutlookFieldWidth", MappingUI_OutlookFieldWidth)
        WriteSettingToRegistry("", "MappingUI_DataTypeWidth", MappingUI_DataTypeWidth)
        WriteSettingToRegistry("", "MappingUI_SharePointFieldWidth", MappingUI_SharePointFieldWidth)
        WriteSettingToRegistry("", "MappingUI_WindowState", MappingUI_WindowState)
        WriteSettingToRegistry("", "MappingUI_Width", MappingUI_Width)
        WriteSettingToRegistry("", "MappingUI_Height", MappingUI_Height)
    End Sub

    ''' <summary>
    ''' The list chooser's sizes are read separately, so each dialog loads only its own keys. The
    ''' defaults are 550 by 507.
    ''' </summary>
    Public Sub ReadSPListDialogUIValues()
        SPListDialog_Width = ReadSettingFromRegistry("", "SPListDialog_Width", "550")
        SPListDialog_Height = ReadSettingFromRegistry("", "SPListDialog_Height", "507")
    End Sub

    ''' <summary>
    ''' This uses the same two keys as ReadSPListDialogUIValues, and the fields must be updated
    ''' before the call.
    ''' </summary>
    Public Sub SaveSPListDialogUIValues()
        WriteSettingToRegistry("", "SPListDialog_Width", SPListDialog_Width)
        WriteSettingToRegistry("", "SPListDialog_Height", SPListDialog_Height)
    End Sub
End Class
