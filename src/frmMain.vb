' Builds the main window that lists Windows Store app packages and lets the user uninstall or
' delete them, one at a time or in a checked batch. The Load handler runs startup checks and lays
' out the bars, then a one-shot timer fills the list through GetAllPackets. GetAllPackets gets
' rows from WinStoreApps and then sorts them into three groups: group 0 holds installed packages,
' group 1 holds entries matched to an installed one, and group 2 holds unmatched entries marked
' "Delete". ProcessOther and livPackets_ItemChecked decide which buttons are enabled, based on the
' selected or checked items' groups. View mode, sort column, background colour and the hide switch
' are read from and written back to shared settings values.
Imports System.IO
Imports W8MPCL
Imports DevComponents.DotNetBar

Public Class frmMain

    ''' <summary>
    ''' Single package source, used both to fill the list and to remove apps.
    ''' </summary>
    Private objWinStoreApps As New WinStoreApps
    ''' <summary>
    ''' Stays False until a full load completes, so that setting the hide switch during startup does
    ''' not start a reload.
    ''' </summary>
    Private InitFinished As Boolean

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The form stays disabled until Timer1_Tick has finished the first load.
        Me.Enabled = False

        Me.Text = My.Application.Info.Title & " v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor

        ' Each failed check ends the process with End, so none of the setup below runs.
        If Not DetectWindowsVersion.WindowsVersionOK() Then
            End
        ElseIf InstanceRunning.InstanceRunning Then
            End
        ElseIf Not RegisterPWDOK.RegisteredAndPasswordOK(Me) Then
            End
        End If

        'Set DotNetBar2 Style
        DotNetBarColorSchemeType.SetDotNetBarColorSchemeStyle(StyleManager1)

        DPI.SetListViewColumnWidth(livPackets)

        panFind.Height = txtFind.Height
        ' The text box is moved up one pixel inside a panel sized to its height, so its border
        ' lines up with the panel.
        txtFind.Location = New Point(txtFind.Location.X, -1)

        'Set Docksite of the Bar
        DotNetBarManager1.Bars.Add(BarOther)
        BarOther.DockSide = eDockSide.Top
        DotNetBarManager1.Bars.Add(BarToolbar)
        BarToolbar.DockSide = eDockSide.Top

        ' The first load is deferred to the timer so the form can appear before the long package
        ' scan starts.
        Timer1.Enabled = True

    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Disposing the timer makes this handler a one-time step after Load.
        Me.Timer1.Dispose()

        If BackgroundColor <> Nothing Then
            livPackets.BackColor = BackgroundColor
        End If

        livPackets.SmallImageList = ilSmallIcon
        livPackets.LargeImageList = ilLargeIcon

        ' This assignment can raise ValueChanged, which does nothing here because InitFinished is
        ' still False.
        swbHideMicrosoft.Value = HideMicrosoftApps

        GetAllPackets()

        Me.Enabled = True
        Me.Focus()

    End Sub

    Private Sub GetAllPackets()

        Me.Cursor = Cursors.WaitCursor

        ' Drawing is suspended until EndUpdate near the end, so the many item and group changes
        ' below are drawn only once.
        livPackets.BeginUpdate()

        Dim objfrmInitializing As New frmInitializing
        objfrmInitializing.Show(Me)

        LIStatus1.Text = "Loading installed Windows Store apps, please wait..."
        Application.DoEvents()

        Try

            livPackets.Items.Clear()
            ' Removes images from the end of both lists until one is left, so the first image
            ' stays. If a list starts empty, RemoveAt(-1) throws and the Try ends the clearing.
            Do Until ilSmallIcon.Images.Count = 1
                ilSmallIcon.Images.RemoveAt(ilSmallIcon.Images.Count - 1)
                ilLargeIcon.Images.RemoveAt(ilLargeIcon.Images.Count - 1)
            Loop

        Catch ex As Exception

        End Try

        objWinStoreApps.GetPacketList(livPackets, ilLargeIcon, ilSmallIcon, swbHideMicrosoft.Value)

        Dim strFullName As String
        ' Walks group 1 backwards because moving an item to group 2 removes it from
        ' Groups(1).Items, and a downward index stays valid. Items are matched to group 0 by
        ' column 2, the full name.
        For i As Integer = livPackets.Groups(1).Items.Count - 1 To 0 Step -1
            strFullName = livPackets.Groups(1).Items(i).SubItems(2).Text
            For Each itmLV As ListViewItem In livPackets.Groups(0).Items
                If strFullName = itmLV.SubItems(2).Text Then
                    ' A matched entry takes the installed item's icon, display text and column 4
                    ' value.
                    livPackets.Groups(1).Items(i).ImageIndex = itmLV.ImageIndex
                    livPackets.Groups(1).Items(i).Text = itmLV.Text
                    livPackets.Groups(1).Items(i).SubItems(4).Text = itmLV.SubItems(4).Text
                    livPackets.Groups(1).Items(i).SubItems(11).Text = "Wait update completed"
                    Exit For
                End If
            Next
            ' An entry whose text is still empty gets column 2 as its text, is marked "Delete" in
            ' column 11 and is moved to group 2. For example, if nothing in group 0 matches, it
            ' ends up in group 2.
            If livPackets.Groups(1).Items(i).Text = "" Then
                livPackets.Groups(1).Items(i).Text = livPackets.Groups(1).Items(i).SubItems(2).Text
                livPackets.Groups(1).Items(i).SubItems(11).Text = "Delete"
                livPackets.Groups(1).Items(i).Group = livPackets.Groups(2)
            End If
        Next

        Dim strTooltipText As String

        Try
            ' Each tooltip lists every non-empty column as "Header: value", one per line. Any
            ' exception stops tooltip building for the rest of the items.
            For Each itmLV As ListViewItem In livPackets.Items
                strTooltipText = ""
                For j As Byte = 0 To livPackets.Columns.Count - 1
                    If itmLV.SubItems(j).Text <> "" Then
                        strTooltipText = strTooltipText & livPackets.Columns(j).Text & ": " & itmLV.SubItems(j).Text & Environment.NewLine
                    End If
                Next
                itmLV.ToolTipText = strTooltipText
            Next
        Catch ex As Exception

        End Try

        ' Reapplies the saved view by calling the view handler with the matching button as sender.
        ' That handler returns at once if the button is already checked.
        Select Case ListViewMode
            Case ViewMode.Details
                btiViewLargeIcon_Click(btiViewDetails, Nothing)
            Case ViewMode.List
                btiViewLargeIcon_Click(btiViewList, Nothing)
            Case ViewMode.LargeIcon
                btiViewLargeIcon_Click(btiViewLargeIcon, Nothing)
        End Select

        'Reset sort submenu
        btiSortItems.SubItems.Clear()

        Dim ColumnIndex As Integer
        Dim BISortItems As DevComponents.DotNetBar.ButtonItem
        ' Only these column indices are offered for sorting. Each menu item is named "BISort" plus
        ' the index, and DotNetBarManager1_ItemClick parses the index back from that name.
        Dim SortableColumns As Integer() = {0, 5, 7, 9, 10}

        For Each ColumnIndex In SortableColumns
            BISortItems = New DevComponents.DotNetBar.ButtonItem("BISort" & CStr(ColumnIndex), livPackets.Columns(ColumnIndex).Text)
            btiSortItems.SubItems.Add(BISortItems)
            ' Re-sorts by the saved column and order, and checks its menu entry.
            If ColumnIndex = SortColumnID Then
                BISortItems.Checked = True
                clsListViewItemSorter.SortListView(livPackets, SortColumnID, LastSortOrder)
            End If
        Next

        btiSortItems.Refresh()

        ' True also recomputes the total count and size shown in the status bar.
        ProcessOther(True)

        LIStatus1.Text = "Loading completed."

        livPackets.EndUpdate()
        objfrmInitializing.Close()

        InitFinished = True

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Adds up column 9 of every item as an invariant-culture number times 1024*1024. For example,
    ''' "12.5" adds 13107200. The sum is then formatted by FormatUnit.GetFormatedGB. Any text that
    ''' cannot be parsed makes the whole result an empty string.
    ''' </summary>
    Private Function GetTotalSize() As String

        Dim SizeTotal As Long

        Try
            For Each itmLV As ListViewItem In livPackets.Items
                SizeTotal = SizeTotal + (Single.Parse(itmLV.SubItems(9).Text, Globalization.CultureInfo.InvariantCulture) * 1024 * 1024)
            Next
            Return FormatUnit.GetFormatedGB(SizeTotal) & " GB"
        Catch ex As Exception

        End Try

        Return ""

    End Function

    Private Sub btiRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiRefresh.Click

        ' Clearing the flag keeps hide-switch changes during the reload from starting another
        ' reload.
        InitFinished = False
        GetAllPackets()

    End Sub

    Private Sub btiBatchSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btiBatchSelect.Click

        ' Turning batch mode on shows checkboxes and sets the buttons from the current checked
        ' items. Turning it off sets the buttons from the selection again.
        If Not btiBatchSelect.Checked Then
            livPackets.CheckBoxes = True
            btiBatchSelect.Checked = True
            ' Called directly with Nothing so the button states match the existing checks at once.
            ' The handler does not read its arguments.
            livPackets_ItemChecked(Nothing, Nothing)
        Else
            livPackets.CheckBoxes = False
            btiBatchSelect.Checked = False
            ProcessOther(False)
        End If

    End Sub

    Private Sub btiUninstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btiUninstall.Click

        If MessageBox.Show("Are you sure to uninstall the selected Windows Store apps?", My.Application.Info.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

            ' The bars and list are disabled while removal runs, so no second action can start.
            BarToolbar.Enabled = False
            BarOther.Enabled = False
            livPackets.Enabled = False

            If Not livPackets.CheckBoxes Then

                Me.Cursor = Cursors.WaitCursor

                LIStatus1.Text = "Uninstalling " & livPackets.SelectedItems(0).Text & ", please wait..."

                ' Single mode uses the first selected item. A return value of 0 from RemoveApp is
                ' treated as success, and only then is the row removed and the selection moved on.
                If objWinStoreApps.RemoveApp(livPackets.SelectedItems(0).SubItems(3).Text, True) = 0 Then
                    ListViewMoveToNext.DeleteMoveToNext(livPackets)
                End If

            Else

                Dim NonInstalledApplication As Boolean = False
                For Each itmLVChecked As ListViewItem In livPackets.CheckedItems
                    ' Warns when any checked item is outside group 0. Such items are skipped by
                    ' the loop below, which only calls RemoveApp for group 0 items.
                    If itmLVChecked.Group IsNot livPackets.Groups(0) Then
                        NonInstalledApplication = True
                        Exit For
                    End If
                Next
                If NonInstalledApplication Then
                    MessageBox.Show("Notg: The uninstallation is only for installed applications!", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                Me.Cursor = Cursors.WaitCursor

                For Each item As ListViewItem In livPackets.CheckedItems
                    LIStatus1.Text = "Uninstalling " & item.Text & ", please wait..."
                    If item.Group Is livPackets.Groups(0) Then
                        ' In batch mode the row is removed from the list only when RemoveApp
                        ' returns 0.
                        If objWinStoreApps.RemoveApp(item.SubItems(3).Text, False) = 0 Then
                            item.Remove()
                        End If
                    End If
                Next

            End If

            BarToolbar.Enabled = True
            BarOther.Enabled = True

            ' Recomputes the buttons and the status totals after items were removed.
            ProcessOther(True)

            livPackets.Enabled = True
            LIStatus1.Text = ""

            Me.Cursor = Cursors.Default

        End If

    End Sub

    Private Sub btiDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btiDelete.Click

        If MessageBox.Show("Are you sure to delete the selected Windows Store apps?", My.Application.Info.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

            BarToolbar.Enabled = False
            BarOther.Enabled = False
            livPackets.Enabled = False

            If Not livPackets.CheckBoxes Then

                Dim ContinueDelete As Boolean = True

                ' An installed item gets a second confirmation, because deleting its folder is
                ' offered only as a fallback to uninstalling.
                If livPackets.SelectedItems(0).Group Is livPackets.Groups(0) Then
                    If MessageBox.Show("Using only the delete function when you cannot uninstall it, contiune?", My.Application.Info.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.No Then
                        ContinueDelete = False
                    End If
                End If

                If ContinueDelete Then

                    Me.Cursor = Cursors.WaitCursor

                    LIStatus1.Text = "Deleting " & livPackets.SelectedItems(0).Text & ", please wait..."

                    If DeleteItem(livPackets.SelectedItems(0)) Then
                        ListViewMoveToNext.DeleteMoveToNext(livPackets)
                    End If

                End If

            Else

                Dim NonInstalledApplication As Boolean = False
                For Each itmLVChecked As ListViewItem In livPackets.CheckedItems
                    ' Batch deletion is the reverse of batch uninstall: group 0 items are reported
                    ' here and skipped below.
                    If itmLVChecked.Group Is livPackets.Groups(0) Then
                        NonInstalledApplication = True
                        Exit For
                    End If
                Next
                If NonInstalledApplication Then
                    MessageBox.Show("Notg: Batch deletion will skip the installed applications!", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                Me.Cursor = Cursors.WaitCursor

                For Each item As ListViewItem In livPackets.CheckedItems
                    LIStatus1.Text = "Deleting " & item.Text & ", please wait..."
                    If item.Group IsNot livPackets.Groups(0) Then
                        If DeleteItem(item) Then
                            item.Remove()
                        End If
                    End If
                Next

            End If

            BarToolbar.Enabled = True
            BarOther.Enabled = True

            ProcessOther(True)

            livPackets.Enabled = True
            LIStatus1.Text = ""

            Me.Cursor = Cursors.Default

        End If

    End Sub

    ''' <summary>
    ''' Deletes the folder whose path is in column 8, after FilePermission.ChangeFilePermission
    ''' returns True for that path. The method then keeps handling window messages until the folder
    ''' no longer exists. It returns False if the permission step fails or any exception is raised.
    ''' </summary>
    Private Function DeleteItem(objLVI As ListViewItem) As Boolean

        Try
            If FilePermission.ChangeFilePermission(objLVI.SubItems(8).Text, False) Then
                Directory.Delete(objLVI.SubItems(8).Text, True)
                Do While Directory.Exists(objLVI.SubItems(8).Text)
                    Application.DoEvents()
                Loop
                Return True
            End If
        Catch ex As Exception

        End Try

        Return False

    End Function

    ''' <summary>
    ''' Shared by all three view buttons. The sender's Name picks the mode, and the chosen mode is
    ''' stored in ListViewMode so the next load reapplies it.
    ''' </summary>
    Private Sub btiViewLargeIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btiViewLargeIcon.Click, btiViewList.Click, btiViewDetails.Click

        ' Clicking the view that is already active changes nothing.
        If CType(sender, DevComponents.DotNetBar.ButtonItem).Checked Then Exit Sub

        For Each item As DevComponents.DotNetBar.ButtonItem In btiView.SubItems
            item.Checked = False
        Next

        CType(sender, DevComponents.DotNetBar.ButtonItem).Checked = True

        Select Case CType(sender, DevComponents.DotNetBar.ButtonItem).Name

            Case "btiViewLargeIcon"
                livPackets.View = View.LargeIcon
                ListViewMode = ViewMode.LargeIcon

            Case "btiViewList"
                ' List view gives each item the width of the name column, so that column is
                ' widened first.
                chName.Width = 350
                livPackets.View = View.List
                ListViewMode = ViewMode.List

            Case "btiViewDetails"
                livPackets.View = View.Details
                ListViewMode = ViewMode.Details

        End Select

    End Sub

    ''' <summary>
    ''' Clicking the sort parent re-checks the entry whose name ends with the current SortColumnID.
    ''' </summary>
    Private Sub BISortItems_Click(sender As System.Object, e As System.EventArgs) Handles btiSortItems.Click

        For Each BISortItems As DevComponents.DotNetBar.ButtonItem In btiSortItems.SubItems
            If BISortItems.Name.EndsWith(SortColumnID) Then
                BISortItems.Checked = True
                Exit Sub
            End If
        Next

    End Sub

    Private Sub BIBgColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BIBgColor.Click

        ColorDialog1.AllowFullOpen = True
        ColorDialog1.FullOpen = True
        ColorDialog1.AnyColor = False
        ColorDialog1.SolidColorOnly = True
        ColorDialog1.Color = livPackets.BackColor
        If ColorDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            livPackets.BackColor = ColorDialog1.Color
            ' The colour is kept in BackgroundColor, which Timer1_Tick applies at the next start.
            BackgroundColor = ColorDialog1.Color
        End If

    End Sub

    Private Sub btiExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btiExit.Click

        Me.Close()

    End Sub

    Private Sub livPackets_Click(sender As System.Object, e As System.EventArgs) Handles livPackets.Click

        ' In batch mode a click flips the check of the first selected item. With no selection, the
        ' exception is caught and nothing changes.
        If livPackets.CheckBoxes Then
            Try
                livPackets.SelectedItems(0).Checked = Not livPackets.SelectedItems(0).Checked
            Catch ex As Exception

            End Try
        End If

    End Sub

    Private Sub livPackets_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles livPackets.SelectedIndexChanged

        ' In batch mode the buttons follow checked items through ItemChecked instead of the
        ' selection.
        If Not livPackets.CheckBoxes Then
            ProcessOther(False)
        End If

    End Sub

    ''' <summary>
    ''' Uninstall is enabled only for a group 0 selection. Delete is enabled for any selected item.
    ''' Passing False skips the total-size walk over all items.
    ''' </summary>
    Private Sub ProcessOther(ByVal ProcessStatus2 As Boolean)

        'Process ribbon status
        If livPackets.SelectedItems.Count > 0 Then
            If livPackets.SelectedItems(0).Group Is livPackets.Groups(0) Then
                btiUninstall.Enabled = True
                btiDelete.Enabled = True
            Else
                btiUninstall.Enabled = False
                btiDelete.Enabled = True
            End If
            LIStatus1.Text = livPackets.SelectedItems(0).Text
        Else
            btiUninstall.Enabled = False
            btiDelete.Enabled = False
            LIStatus1.Text = ""
        End If

        'Process statusbar
        If ProcessStatus2 Then
            LIStatus2.Text = "Total Windows Store apps (Count: " & livPackets.Items.Count & "; Size: " & GetTotalSize() & ")"
        End If

    End Sub

    Private Sub livPackets_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles livPackets.ItemChecked

        Try
            Dim HasInstalledApplication, HasNonInstalledApplication As Boolean

            HasInstalledApplication = False
            HasNonInstalledApplication = False
            ' Uninstall is enabled if any checked item is in group 0, and Delete if any is outside
            ' it. A mix enables both because each batch loop filters items by group.
            If livPackets.CheckedItems.Count > 0 Then
                For Each itmLV As ListViewItem In livPackets.CheckedItems
                    If itmLV.Group Is livPackets.Groups(0) Then
                        HasInstalledApplication = True
                    Else
                        HasNonInstalledApplication = True
                    End If
                Next
                If HasInstalledApplication AndAlso Not HasNonInstalledApplication Then
                    btiUninstall.Enabled = True
                    btiDelete.Enabled = False
                    Exit Sub
                ElseIf HasInstalledApplication Then
                    If HasNonInstalledApplication Then
                        btiUninstall.Enabled = True
                        btiDelete.Enabled = True
                        Exit Sub
                    End If
                ElseIf Not HasInstalledApplication Then
                    If HasNonInstalledApplication Then
                        btiUninstall.Enabled = False
                        btiDelete.Enabled = True
                        Exit Sub
                    End If
                End If
            Else
                btiUninstall.Enabled = False
                btiDelete.Enabled = False
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub DotNetBarManager1_ItemClick(sender As System.Object, e As System.EventArgs) Handles DotNetBarManager1.ItemClick

        Dim obj As DevComponents.DotNetBar.BaseItem
        obj = CType(sender, DevComponents.DotNetBar.BaseItem)
        If TypeOf obj Is DevComponents.DotNetBar.ButtonItem Then
            Dim objButton As DevComponents.DotNetBar.ButtonItem
            objButton = CType(obj, DevComponents.DotNetBar.ButtonItem)
            ' Only entries in the sort submenu are handled. The column index is parsed from the
            ' "BISort" name prefix.
            If objButton.Parent Is btiSortItems Then
                Dim objBI As DevComponents.DotNetBar.ButtonItem
                For Each objBI In btiSortItems.SubItems
                    objBI.Checked = False
                Next
                objButton.Checked = True
                Dim SortColumnIDIndex As Integer = CInt(objButton.Name.Replace("BISort", ""))
                SortColumnID = SortColumnIDIndex
                ' SortOrder.None lets the sorter choose the order. The order it used is then read
                ' back and saved in LastSortOrder.
                clsListViewItemSorter.SortListView(livPackets, SortColumnIDIndex, SortOrder.None)
                LastSortOrder = clsListViewItemSorter.GetLastSortOrder
            End If
        End If

    End Sub

    Private Sub swbHideMicrosoft_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles swbHideMicrosoft.ValueChanged

        ' The reload reads the switch value directly. The setting is saved only after the reload
        ' has finished.
        If InitFinished Then
            btiRefresh_Click(Nothing, Nothing)
            HideMicrosoftApps = swbHideMicrosoft.Value
        End If

    End Sub

    Private Sub txtFind_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtFind.TextChanged

        ' Matches the search text against column 0 only and shows the result in lblFound.
        lblFound.Text = ListViewMatch.GetMatchedFromListView(livPackets, txtFind.Text, {0})

    End Sub

End Class
