' Stand-in for Outlook's explorer and inspector windows and its ribbon and command bars, as far as
' the add-in sees them: the typed commands of the Outlook host (mHost) change the Outlook
' stand-in's explorer, open inspectors, and raise the Add-in Express stand-in's events, menus and
' clicks. All of it runs on the UI thread.

Module mCommands

    ''' <summary>The window the user works in: the explorer, or the inspector opened last.</summary>
    Private window As Object
    ''' <summary>The ribbon menu opened last: a click looks there first, as in the open menu.</summary>
    Private openMenu As ADXRibbonMenu

    Private ReadOnly HelpText As String() = {
        "folder <name or path>    switch the explorer to a folder (e.g. Contacts, \\Personal Folders\Inbox)",
        "items                    list the current folder's items, numbered",
        "select <n>[,<m>...]      select items by number; also: select all, select none",
        "open <n>                 open item n in an inspector",
        "close                    close the inspector, back to the explorer",
        "controls                 print the visible ribbon and command-bar controls of the window",
        "menu <id or caption>     open a ribbon menu (a dynamic one is filled) and print what it holds",
        "popup <caption or tag>   print what a command-bar popup holds",
        "click <id or caption>    click a ribbon button, or a command-bar button (also by tag)",
        "press <caption>          press a button, check box, option or tree node of the window that opened last (press OK; press close: its X)",
        "type <label> = <text>    type into the box beside a label of that window, or into a grid column's current row",
        "wait <seconds>           let Outlook run (timers, balloons, messages from other programs)",
        "quit                     close Outlook"}

    Friend Sub Run(ByVal line As String)
        Dim i As Integer = line.IndexOf(" "c)
        Dim word As String = If(i < 0, line, line.Substring(0, i)).ToLowerInvariant()
        Dim arg As String = If(i < 0, "", line.Substring(i + 1).Trim())
        If window Is Nothing Then window = App.ActiveExplorer()
        Select Case word
            Case "help" : Array.ForEach(HelpText, AddressOf Say)
            Case "folder" : SwitchFolder(arg)
            Case "items" : ListItems()
            Case "select" : SelectItems(arg)
            Case "open" : OpenItem(arg)
            Case "close" : CloseInspector()
            Case "controls" : ShowControls()
            Case "menu" : ShowMenu(arg)
            Case "popup" : ShowPopup(arg)
            Case "click" : ClickControl(arg)
            Case "press" : PressButton(arg)
            Case "type" : TypeText(arg)
            Case Else : Say("unknown command " & word & " (type help)")
        End Select
    End Sub

    ' ---------------------------------------------------------------- folders and items

    Private Function AllFolders(ByVal folders As Outlook.Folders) As IEnumerable(Of Outlook.MAPIFolder)
        Dim result As New List(Of Outlook.MAPIFolder)
        For Each f As Outlook.MAPIFolder In folders
            result.Add(f)
            result.AddRange(AllFolders(f.Folders))
        Next
        Return result
    End Function

    ''' <summary>A folder by its path ("\\Personal Folders\Contacts", leading \\ optional), else by name.</summary>
    Private Function FindFolder(ByVal nameOrPath As String) As Outlook.MAPIFolder
        Dim all As IEnumerable(Of Outlook.MAPIFolder) = AllFolders(App.GetNamespace("MAPI").Folders)
        Dim want As String = nameOrPath.TrimStart("\"c)
        Return If(all.FirstOrDefault(Function(f) Same(f.FolderPath.TrimStart("\"c), want)),
                  all.FirstOrDefault(Function(f) Same(f.Name, want)))
    End Function

    Private Function Same(ByVal a As String, ByVal b As String) As Boolean
        ' Access-key marks aside ("&Confirm && Add" is "Confirm & Add" or "Confirm Add"), and runs of blanks as one.
        Return String.Equals(Text.RegularExpressions.Regex.Replace(a.Replace("&", ""), "\s+", " ").Trim(),
                             Text.RegularExpressions.Regex.Replace(b.Replace("&", ""), "\s+", " ").Trim(), StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>As Outlook does on a folder switch: FolderSwitch, then SelectionChange (nothing selected).</summary>
    Private Sub SwitchFolder(ByVal arg As String)
        Dim f As Outlook.MAPIFolder = FindFolder(arg)
        If f Is Nothing Then
            Say("no folder " & arg)
            Return
        End If
        Dim explorer As Outlook.Explorer = App.ActiveExplorer()
        explorer.CurrentFolder = f
        explorer.ClearSelection()
        window = explorer
        AppEvents.RaiseExplorerFolderSwitch(explorer)
        AppEvents.RaiseExplorerSelectionChange(explorer)
        Say("folder " & f.FolderPath & " (" & f.Items.Count & " items)")
    End Sub

    Private Sub ListItems()
        Dim items As Outlook.Items = App.ActiveExplorer().CurrentFolder.Items
        If items.Count = 0 Then Say("no items")
        For n As Integer = 1 To items.Count
            Dim it As Object = items(n)
            Say(n & "  " & it.Subject & "  " & it.EntryID)
            For Each p As Outlook.UserProperty In it.UserProperties
                Say("     " & p.Name & " = " & CStr(p.Value))
            Next
        Next
    End Sub

    Private Function ItemAt(ByVal number As String) As Object
        Dim n As Integer
        Dim items As Outlook.Items = App.ActiveExplorer().CurrentFolder.Items
        If Not Integer.TryParse(number.Trim(), n) OrElse n < 1 OrElse n > items.Count Then
            Throw New ArgumentException("no item " & number.Trim() & " in this folder (see items)")
        End If
        Return items(n)
    End Function

    Private Sub SelectItems(ByVal arg As String)
        Dim explorer As Outlook.Explorer = App.ActiveExplorer()
        Dim chosen As New List(Of Object)
        If Same(arg, "all") Then
            chosen.AddRange(explorer.CurrentFolder.Items.Cast(Of Object)())
        ElseIf Not Same(arg, "none") Then
            chosen.AddRange(arg.Split(","c).Select(Function(n) ItemAt(n)))
        End If
        explorer.ClearSelection()
        chosen.ForEach(AddressOf explorer.AddToSelection)
        window = explorer
        AppEvents.RaiseExplorerSelectionChange(explorer)
        Say("selected " & explorer.Selection.Count & " of " & explorer.CurrentFolder.Items.Count)
    End Sub

    ''' <summary>Display opens (or brings up) the inspector: NewInspector for a new one, then the ribbon's property callback for the inspector group.</summary>
    Private Sub OpenItem(ByVal arg As String)
        Dim it As Object = ItemAt(arg)
        Dim count As Integer = App.Inspectors.Count
        it.Display()
        Dim inspector As Outlook.Inspector = App.ActiveInspector()
        window = inspector
        If App.Inspectors.Count > count Then AppEvents.RaiseNewInspector(inspector, CType(it.Parent, Outlook.MAPIFolder).Name)
        For Each tab As ADXRibbonTab In Tabs(True)
            For Each g As ADXRibbonGroup In tab.Controls.OfType(Of ADXRibbonGroup)()
                g.RaisePropertyChanging(0, inspector)
            Next
        Next
        Say("inspector: " & it.Subject)
    End Sub

    Private Sub CloseInspector()
        Dim inspector As Outlook.Inspector = TryCast(window, Outlook.Inspector)
        If inspector IsNot Nothing Then inspector.Close(Outlook.OlInspectorClose.olDiscard)
        window = App.ActiveExplorer()
        Say("explorer: " & App.ActiveExplorer().CurrentFolder.FolderPath)
    End Sub

    ' ---------------------------------------------------------------- ribbon and command bars

    ''' <summary>The add-in's tabs of the inspector ribbon, or of the explorer ribbon.</summary>
    Private Function Tabs(ByVal inspector As Boolean) As List(Of ADXRibbonTab)
        Return Addin.GetContainer().Components.OfType(Of ADXRibbonTab)().Where(
            Function(t) ((t.Ribbons And ADXRibbons.Explorer) = 0) = inspector).ToList()
    End Function

    Private ReadOnly Property InInspector As Boolean
        Get
            Return TypeOf window Is Outlook.Inspector
        End Get
    End Property

    ''' <summary>The visible ribbon controls of the window, tabs first, each followed by what it holds.</summary>
    Private Iterator Function RibbonControls(ByVal items As IEnumerable(Of ADXRibbonItem)) As IEnumerable(Of ADXRibbonItem)
        For Each c As ADXRibbonItem In items
            If Not c.Visible Then Continue For
            Yield c
            For Each inner As ADXRibbonItem In RibbonControls(c.Controls)
                Yield inner
            Next
        Next
    End Function

    Private Function WindowRibbon() As IEnumerable(Of ADXRibbonItem)
        Return RibbonControls(Tabs(InInspector))
    End Function

    ''' <summary>The visible command-bar controls of the window (its bar, then what the bar holds).</summary>
    Private Iterator Function BarControls(ByVal items As IEnumerable(Of ADXCommandBarItem)) As IEnumerable(Of ADXCommandBarItem)
        For Each c As ADXCommandBarItem In items
            If Not c.Visible Then Continue For
            Yield c
            For Each inner As ADXCommandBarItem In BarControls(c.Controls)
                Yield inner
            Next
        Next
    End Function

    ''' <summary>The add-in's command bars for the window: the inspector's, or the explorer's.</summary>
    Private Function Bars() As List(Of ADXCommandBarItem)
        Return Addin.GetContainer().Components.OfType(Of ADXCommandBarItem)().Where(
            Function(b) If(InInspector, TypeOf b Is ADXOlInspectorCommandBar, TypeOf b Is ADXOlExplorerCommandBar)).ToList()
    End Function

    Private Function WindowBars() As IEnumerable(Of ADXCommandBarItem)
        Return BarControls(Bars())
    End Function

    Private Function Describe(ByVal c As ADXRibbonItem) As String
        Dim kind As String = c.GetType().Name.Replace("ADXRibbon", "").Replace("Menu", "").ToLowerInvariant()
        If kind = "" Then kind = "menu"
        Dim text As String = (kind & " " & c.Caption).Trim()
        Dim tab As ADXRibbonTab = TryCast(c, ADXRibbonTab)
        If tab IsNot Nothing AndAlso tab.IdMso <> "" Then text &= " (in " & tab.IdMso & ")"
        If TypeOf c Is ADXRibbonMenu AndAlso CType(c, ADXRibbonMenu).Dynamic Then text &= " (dynamic)"
        Return text & "  [" & c.Id & "]"
    End Function

    Private Function Describe(ByVal c As ADXCommandBarItem) As String
        Dim kind As String = c.GetType().Name.Replace("ADXCommandBar", "").ToLowerInvariant()
        If kind.EndsWith("commandbar") Then kind = "command bar"
        Dim tag As String = If(c.ControlTag <> "", c.ControlTag, c.Tag)
        Return kind & " " & If(c.Caption <> "", c.Caption, BarName(c)) & If(tag <> "", "  [" & tag & "]", "")
    End Function

    Private Function BarName(ByVal c As ADXCommandBarItem) As String
        If TypeOf c Is ADXOlExplorerCommandBar Then Return CType(c, ADXOlExplorerCommandBar).CommandBarName
        If TypeOf c Is ADXOlInspectorCommandBar Then Return CType(c, ADXOlInspectorCommandBar).CommandBarName
        Return ""
    End Function

    Private Sub PrintRibbon(ByVal c As ADXRibbonItem, ByVal depth As Integer)
        If Not c.Visible Then Return
        Say(New String(" "c, 2 * depth) & Describe(c))
        For Each inner As ADXRibbonItem In c.Controls
            PrintRibbon(inner, depth + 1)
        Next
    End Sub

    Private Sub PrintBar(ByVal c As ADXCommandBarItem, ByVal depth As Integer)
        If Not c.Visible Then Return
        Say(New String(" "c, 2 * depth) & Describe(c))
        For Each inner As ADXCommandBarItem In c.Controls
            PrintBar(inner, depth + 1)
        Next
    End Sub

    Private Sub ShowControls()
        Say(If(InInspector, "inspector: " & CType(window, Outlook.Inspector).CurrentItem.Subject,
               "explorer: " & App.ActiveExplorer().CurrentFolder.FolderPath))
        Dim shown As Integer = 0
        For Each tab As ADXRibbonTab In Tabs(InInspector).Where(Function(t) t.Visible)
            PrintRibbon(tab, 1)
            shown += 1
        Next
        For Each bar As ADXCommandBarItem In Bars().Where(Function(b) b.Visible)
            PrintBar(bar, 1)
            shown += 1
        Next
        If shown = 0 Then Say("  (no controls of the add-in here)")
    End Sub

    ''' <summary>Opens a menu as the ribbon does: a dynamic menu is filled by its OnCreate first.</summary>
    Private Sub ShowMenu(ByVal arg As String)
        Dim menu As ADXRibbonMenu = WindowRibbon().OfType(Of ADXRibbonMenu)().FirstOrDefault(Function(m) m.Id = arg OrElse Same(m.Caption, arg))
        If menu Is Nothing Then
            Say("no visible menu " & arg & " (see controls)")
            Return
        End If
        If menu.Dynamic Then menu.RaiseOnCreate()
        openMenu = menu
        PrintRibbon(menu, 0)
        If Not menu.Controls.Any(Function(c) c.Visible) Then Say("  (empty)")
    End Sub

    Private Sub ShowPopup(ByVal arg As String)
        Dim popup As ADXCommandBarPopup = WindowBars().OfType(Of ADXCommandBarPopup)().FirstOrDefault(
            Function(p) Same(p.Caption, arg) OrElse p.ControlTag = arg OrElse p.Tag = arg)
        If popup Is Nothing Then
            Say("no visible popup " & arg & " (see controls)")
            Return
        End If
        PrintBar(popup, 0)
        If Not popup.Controls.Any(Function(c) c.Visible) Then Say("  (empty)")
    End Sub

    ''' <summary>A ribbon button gets the window as its context; a command-bar button is found by tag or caption.</summary>
    Private Sub ClickControl(ByVal arg As String)
        Dim inMenu As IEnumerable(Of ADXRibbonItem) = If(openMenu IsNot Nothing AndAlso WindowRibbon().Contains(openMenu), RibbonControls(openMenu.Controls), {})
        Dim button As ADXRibbonButton = inMenu.Concat(WindowRibbon()).OfType(Of ADXRibbonButton)().FirstOrDefault(Function(b) b.Id = arg OrElse Same(b.Caption, arg))
        If button IsNot Nothing Then
            Say("clicked " & button.Caption)
            ' Unlike the Outlook ribbon, where a disabled button cannot be clicked, a ribbon
            ' button found here is clicked whatever its Enabled state; only the command-bar button
            ' below is checked for Enabled.
            button.PerformClick(window)
            Return
        End If
        Dim barButton As ADXCommandBarButton = WindowBars().OfType(Of ADXCommandBarButton)().FirstOrDefault(
            Function(b) (arg <> "" AndAlso (b.ControlTag = arg OrElse b.Tag = arg)) OrElse Same(b.Caption, arg))
        If barButton IsNot Nothing AndAlso barButton.Enabled Then
            Say("clicked " & barButton.Caption)
            barButton.PerformClick()
            Return
        End If
        Say("no visible button " & arg & " (see controls)")
    End Sub

    ''' <summary>
    ''' Presses a button of the modal window opened last, or clicks a node of its tree, as the user
    ''' would with the mouse; "close" without such a button closes the window as its title bar's X does.
    ''' </summary>
    Private Sub PressButton(ByVal arg As String)
        Dim frm As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If frm Is Nothing Then
            Say("no window is open")
            Return
        End If
        Dim usable As List(Of ButtonBase) = AllControls(frm).OfType(Of ButtonBase)().Where(Function(b) b.Visible AndAlso b.Enabled).ToList()
        Dim target As ButtonBase = usable.FirstOrDefault(Function(b) Same(b.Text, arg))
        Dim node As TreeNode = AllControls(frm).OfType(Of TreeView)().Where(Function(t) t.Visible).SelectMany(Function(t) Nodes(t.Nodes)).FirstOrDefault(Function(n) Same(n.Text, arg))
        If target Is Nothing AndAlso node IsNot Nothing Then
            node.TreeView.SelectedNode = node
            Say("selected " & node.FullPath & " in " & frm.Text)
        ElseIf target IsNot Nothing Then
            Say("pressed " & target.Text.Replace("&", "") & " in " & frm.Text)
            ' As a mouse click: a button acts, a check box toggles, an option is chosen.
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {EventArgs.Empty})
        ElseIf Same(arg, "close") Then
            Say("closed " & frm.Text)
            frm.Close()
        Else
            Say("no button " & arg & " in " & frm.Text & "; it has: " & String.Join(", ", usable.Select(Function(b) b.Text.Replace("&", ""))) & " (or press close)")
        End If
    End Sub

    Private Iterator Function Nodes(ByVal list As TreeNodeCollection) As IEnumerable(Of TreeNode)
        For Each n As TreeNode In list
            Yield n
            For Each inner As TreeNode In Nodes(n.Nodes)
                Yield inner
            Next
        Next
    End Function

    Private Iterator Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        For Each c As Control In parent.Controls
            Yield c
            For Each inner As Control In AllControls(c)
                Yield inner
            Next
        Next
    End Function

    ''' <summary>
    ''' Types into the text box to the right of a label of the modal window opened last, or else into
    ''' a grid column with that header, in the current row (the last row when none is current).
    ''' </summary>
    Private Sub TypeText(ByVal arg As String)
        Dim frm As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        Dim i As Integer = arg.IndexOf("="c)
        If frm Is Nothing OrElse i < 0 Then
            Say("type <label> = <text>, with a window open")
            Return
        End If
        Dim name As String = arg.Substring(0, i).Trim().TrimEnd(":"c)
        Dim text As String = arg.Substring(i + 1).Trim()
        Dim visible As List(Of Control) = AllControls(frm).Where(Function(c) c.Visible).ToList()
        Dim label As Control = visible.FirstOrDefault(Function(c) TypeOf c Is Label AndAlso Same(c.Text.Trim().TrimEnd(":"c), name))
        Dim box As TextBox = If(label Is Nothing, Nothing, visible.OfType(Of TextBox)().Where(
            Function(t) t.Parent Is label.Parent AndAlso t.Left >= label.Right AndAlso Math.Abs(t.Top - label.Top) < label.Height).OrderBy(Function(t) t.Left).FirstOrDefault())
        If box IsNot Nothing Then
            box.Text = text
            Say("typed " & text & " into " & name)
            Return
        End If
        For Each grid As DataGridView In visible.OfType(Of DataGridView)()
            Dim column As DataGridViewColumn = grid.Columns.Cast(Of DataGridViewColumn)().FirstOrDefault(Function(c) Same(c.HeaderText, name))
            If column Is Nothing OrElse grid.Rows.Count = 0 Then Continue For
            Dim row As Integer = If(grid.CurrentCell Is Nothing, grid.Rows.Count - 1, grid.CurrentCell.RowIndex)
            grid.Rows(row).Cells(column.Index).Value = text
            Say("typed " & text & " into " & name & " of row " & (row + 1))
            Return
        Next
        Say("no box or grid column " & name & " in " & frm.Text)
    End Sub
End Module
