Imports WinStoreAppUninstaller.Module_Other

''' <summary>One test for each job in JOBS.md, run through frmMain as the program joins it.</summary>
Public Class JobTests
    Inherits PackageTests

    ''' <summary>
    ''' A second package with a display name; its publisher part is one the hide switch filters out,
    ''' as Job03 shows when Photos drops from the list.
    ''' </summary>
    Private Const Photos As String = "Microsoft.Photos_2.0.0.0_x86__8wekyb3d8bbwe"

    ''' <summary>The rows' names, sorted unless the list's order is asked for: each load flips it.</summary>
    Private Shared Function Names(form As frmMain, Optional inListOrder As Boolean = False) As String()
        Dim texts As String() = form.livPackets.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
        ' The rows' order follows the last sort direction, which each load flips, so comparing
        ' sorted names keeps these tests independent of it. Tests that check the order itself pass
        ' inListOrder.
        If Not inListOrder Then Array.Sort(texts)
        Return texts
    End Function

    Private Shared Function Row(form As frmMain, text As String) As ListViewItem
        ' Single throws when no row or more than one row shows the text, so a duplicated display
        ' name fails the test as well.
        Return form.livPackets.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = text)
    End Function

    <Fact>
    Public Sub Job01_StartEndsAtTheStartUpChecks()
        ' Runs the real program under mono with its path in quotes, so a path with spaces stays
        ' one argument. UseShellExecute must be False for the redirect and the environment
        ' variables to apply.
        Dim start As New ProcessStartInfo("mono", """" & New Uri(GetType(frmMain).Assembly.CodeBase).LocalPath & """") With {.UseShellExecute = False, .RedirectStandardError = True}
        ' MONO_IOMAP=all lets mono resolve paths without regard to case and with "\" as a
        ' separator, as Windows would.
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        start.EnvironmentVariables("WINDOWSAPPS") = h.Apps
        Using program As Process = Process.Start(start)
            ' Standard error is read to its end before waiting, so a full pipe cannot stall the
            ' program and the wait.
            Dim errors As String = program.StandardError.ReadToEnd()
            Assert.True(program.WaitForExit(60000))
            ' An exit code of 0 within a minute means the start-up checks ended the run; otherwise
            ' the captured errors become the failure message.
            Assert.True(program.ExitCode = 0, errors)
        End Using
    End Sub

    <Fact>
    Public Sub Job02_ListShowsEachPackageWithItsColumns()
        ' 1310720 bytes is 1310720 / 1048576 = 1.25 MB, which is the "1.25" the size column is
        ' expected to show.
        Dim folder As String = h.Package(Notes, "Notes", 1310720, "Takes notes", "Contoso", logo:=True)
        h.Package(Left)
        ' A plain file next to the package folders must not become a row, so only two names are
        ' listed.
        File.WriteAllText(Path.Combine(h.Apps, "stray.txt"), "")
        Dim form As frmMain = h.Open()
        ' Left has no registry keys, so its row text is built from the name before the first "_"
        ' and the part after "__": "Old.Game" + "_" + "zzzz9999".
        Assert.Equal({"Notes", "Old.Game_zzzz9999"}, Names(form))
        Dim notesRow As ListViewItem = Row(form, "Notes")
        Dim cells As String() = notesRow.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()
        ' Expected columns in order: display name, name, name with publisher id, full name,
        ' description, version, publisher id, vendor, folder and size in MB.
        Assert.Equal({"Notes", "Contoso.Notes", "Contoso.Notes_abcd1234efgh", Notes, "Takes notes", "1.2.3.4", "abcd1234efgh", "Contoso", folder, "1.25"}, cells.Take(10))
        ' The created date is compared in the current culture's default format.
        Assert.Equal(Directory.GetCreationTime(folder).ToString(), cells(10))
        Assert.Same(form.livPackets.Groups(0), notesRow.Group)
        ' A package without a logo uses image 0, so a non-zero index shows that Notes' logo was
        ' loaded.
        Assert.NotEqual(0, notesRow.ImageIndex)
        Assert.Equal(0, Row(form, "Old.Game_zzzz9999").ImageIndex)
        Assert.Contains("Description: Takes notes" & Environment.NewLine, notesRow.ToolTipText)
        Assert.DoesNotContain("Advise", notesRow.ToolTipText)
        ' The 1.25 MB and the empty package together are far below a gigabyte, so the total shows
        ' 0.
        Assert.Equal("Total Windows Store apps (Count: 2; Size: 0 GB)", form.LIStatus2.Text)
        ' French writes decimals with a comma; the status must come out the same after a refresh
        ' under that locale.
        Harness.InCulture("fr-FR", Sub() Harness.Click(form, "Refresh"))
        Assert.Equal("Total Windows Store apps (Count: 2; Size: 0 GB)", form.LIStatus2.Text)
        ' After loading, no initializing window may stay open.
        Assert.Empty(Application.OpenForms.OfType(Of frmInitializing)())
    End Sub

    <Fact>
    Public Sub Job03_HideMicrosoftAppsReloadsAndIsSaved()
        h.Package(Notes, "Notes")
        h.Package(Photos, "Photos")
        Dim form As frmMain = h.Open()
        Assert.Equal({"Notes", "Photos"}, Names(form))
        ' Toggling the switch reloads the list at once, and Photos drops out.
        Harness.ClickOn(form.swbHideMicrosoft)
        Assert.Equal({"Notes"}, Names(form))
        ' Closing saves the switch to the settings key; the next Open reads it back.
        form.Close()
        Dim nextStart As frmMain = h.Open()
        Assert.True(nextStart.swbHideMicrosoft.Value)
        Assert.Equal({"Notes"}, Names(nextStart))
    End Sub

    <Fact>
    Public Sub Job04_RefreshReloadsTheList()
        h.Package(Notes, "Notes")
        Dim form As frmMain = h.Open()
        ' This package appears after loading, so only Refresh can bring it into the list.
        h.Package(Photos, "Photos")
        Harness.Click(form, "Refresh")
        Assert.Equal({"Notes", "Photos"}, Names(form))
        Assert.Equal("Loading completed.", form.LIStatus1.Text)
    End Sub

    <Fact>
    Public Sub Job05_UninstallRemovesThePackageOrShowsTheError()
        Dim notesFolder As String = h.Package(Notes, "Notes")
        Dim photosFolder As String = h.Package(Photos, "Photos")
        Dim form As frmMain = h.Open()
        Harness.ClickRow(Row(form, "Notes"))
        ' Answer clicks Yes on the confirmation and OK on the result box, and returns both texts
        ' in the order they appeared.
        Dim shown As List(Of String) = Harness.Answer(Sub() Harness.Click(form, "Uninstall"), "Yes", "OK")
        Assert.Equal({"Are you sure to uninstall the selected Windows Store apps?", "Uninstallation succeeded!"}, shown)
        Assert.False(Directory.Exists(notesFolder))
        Assert.Equal({"Photos"}, Names(form))
        ' After the removal the remaining row is selected, so the next Uninstall acts on Photos
        ' without another click.
        Assert.True(Row(form, "Photos").Selected)
        ' With its folder gone the package counts as not installed, so the second uninstall fails,
        ' and its error is the second box.
        Directory.Delete(photosFolder, True)
        shown = Harness.Answer(Sub() Harness.Click(form, "Uninstall"), "Yes", "OK")
        Assert.Contains("Package " & Photos & " is not installed.", shown(1))
    End Sub

    <Fact>
    Public Sub Job06_BatchUninstallActsOnTheCheckedInstalledApps()
        Dim notesFolder As String = h.Package(Notes, "Notes")
        h.Package(Photos, "Photos")
        Dim leftFolder As String = h.Package(Left)
        Dim form As frmMain = h.Open()
        ' In batch mode a row click checks the row, as the CheckedItems assertion below shows.
        Harness.Click(form, "Batch Select")
        Assert.True(form.livPackets.CheckBoxes)
        Harness.ClickRow(Row(form, "Notes"))
        Harness.ClickRow(Row(form, "Old.Game_zzzz9999"))
        Assert.Equal({"Notes", "Old.Game_zzzz9999"}, form.livPackets.CheckedItems.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        Dim shown As List(Of String) = Harness.Answer(Sub() Harness.Click(form, "Uninstall"), "Yes", "OK")
        ' The residual Old.Game is not uninstalled, so a note follows the confirmation; Photos
        ' stays because it was never checked.
        Assert.Equal({"Are you sure to uninstall the selected Windows Store apps?", "Notg: The uninstallation is only for installed applications!"}, shown)
        Assert.False(Directory.Exists(notesFolder))
        Assert.True(Directory.Exists(leftFolder))
        Assert.Equal({"Old.Game_zzzz9999", "Photos"}, Names(form))
        ' A second click leaves batch mode and removes the check boxes.
        Harness.Click(form, "Batch Select")
        Assert.False(form.livPackets.CheckBoxes)
    End Sub

    <Fact>
    Public Sub Job07_DeleteRemovesTheFolderAfterConfirmation()
        h.Package(Notes, "Notes")
        Dim leftFolder As String = h.Package(Left)
        ' A read-only file inside the folder must not stop the delete.
        File.SetAttributes(Path.Combine(leftFolder, "data.bin"), FileAttributes.ReadOnly)
        Dim form As frmMain = h.Open()
        Harness.ClickRow(Row(form, "Old.Game_zzzz9999"))
        ' A residual package asks one question only before its folder goes.
        Assert.Single(Harness.Answer(Sub() Harness.Click(form, "Delete"), "Yes"))
        Assert.False(Directory.Exists(leftFolder))
        Assert.Equal({"Notes"}, Names(form))
        Harness.ClickRow(Row(form, "Notes"))
        ' For an installed app a second question follows; answering No keeps both the folder and
        ' the row.
        Dim shown As List(Of String) = Harness.Answer(Sub() Harness.Click(form, "Delete"), "Yes", "No")
        Assert.Equal("Using only the delete function when you cannot uninstall it, contiune?", shown(1))
        Assert.True(Directory.Exists(Path.Combine(h.Apps, Notes)))
        Assert.Equal({"Notes"}, Names(form))
    End Sub

    <Fact>
    Public Sub Job08_ViewIsChosenAndSaved()
        h.Package(Notes, "Notes")
        Dim form As frmMain = h.Open()
        ' With the settings cleared, the first start uses large icons.
        Assert.Equal(View.LargeIcon, form.livPackets.View)
        ' Opens the View drop-down and clicks its Details entry.
        Harness.Click(form, "View", "Details")
        Assert.Equal(View.Details, form.livPackets.View)
        Harness.Click(form, "View", "List")
        Assert.Equal(View.List, form.livPackets.View)
        form.Close()
        Dim nextStart As frmMain = h.Open()
        Assert.Equal(View.List, nextStart.livPackets.View)
        ' The menu's check mark follows the saved view as well.
        Assert.True(nextStart.btiViewList.Checked)
    End Sub

    <Fact>
    Public Sub Job09_SortByAColumnReversesAndIsSaved()
        ' The sizes are 1572864 / 1048576 = 1.5 MB, 10 MB and 524288 / 1048576 = 0.5 MB, so
        ' ascending by size gives Music, Notes, Photos.
        h.Package(Notes, "Notes", 1572864)
        h.Package(Photos, "Photos", 10 * 1048576)
        h.Package("Zune.Music_1.0.0.0_x64__abcd1234efgh", "Music", 524288)
        Dim form As frmMain = h.Open()
        Harness.Click(form, "Sort")
        Assert.Equal({"Display Name", "Version", "Vendor", "Size (MB)", "Created Date"}, CType(Harness.Tool(form, "Sort"), ToolStripDropDownItem).DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
        Harness.Click(form, "Sort", "Size (MB)")
        Dim first As String() = Names(form, True)
        Harness.Click(form, "Sort", "Size (MB)")
        Dim second As String() = Names(form, True)
        ' The first direction depends on the stored one, so either order is accepted.
        Assert.Contains(String.Join(",", first), {"Music,Notes,Photos", "Photos,Notes,Music"})
        ' Clicking the same column again reverses the order.
        Assert.Equal(first.Reverse(), second)
        ' The size is column 9 in the row's cells, as in Job02's list of columns.
        Assert.Equal(9, SortColumnID)
        ' The sizes are written with "." whatever the user's locale, here one with a decimal comma.
        Harness.InCulture("fr-FR", Sub() Harness.Click(form, "Sort", "Size (MB)"))
        ' A third click reverses once more, back to the first order.
        Assert.Equal(first, Names(form, True))
        form.Close()
        ' On the next start the saved column and direction give the same order.
        Assert.Equal(first, Names(h.Open(), True))
    End Sub

    <Fact>
    Public Sub Job10_BackgroundColourIsChosenAndSaved()
        h.Package(Notes, "Notes")
        Dim form As frmMain = h.Open()
        ' Answer picks the dialog's last small swatch, records it in PickedColor and then presses
        ' OK.
        Harness.Answer(Sub() Harness.Click(form, "Bg Color"), "OK")
        Assert.NotEqual(Color.Empty, Harness.PickedColor)
        ' ARGB values are compared because Color equality also weighs a colour's name.
        Assert.Equal(Harness.PickedColor.ToArgb(), form.livPackets.BackColor.ToArgb())
        form.Close()
        Assert.Equal(Harness.PickedColor.ToArgb(), h.Open().livPackets.BackColor.ToArgb())
    End Sub

    <Fact>
    Public Sub Job11_FindCountsAndSelectsTheMatches()
        h.Package(Notes, "Notes")
        h.Package(Photos, "Photos")
        h.Package("Zune.Music_1.0.0.0_x64__abcd1234efgh", "Music Notebook")
        Dim form As frmMain = h.Open()
        ' Setting the text runs the search; it ignores case, so "NOTE" matches "Notes" and "Music
        ' Notebook" but not "Photos", which gives 2.
        form.txtFind.Text = "NOTE"
        Assert.Equal("2", form.lblFound.Text)
        ' The first match in the list's order is selected.
        Assert.Equal({Names(form, True).First(Function(n) n.Contains("Note"))}, form.livPackets.SelectedItems.Cast(Of ListViewItem)().Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub Job12_SelectionShowsTheNameAndEnablesTheButtons()
        h.Package(Notes, "Notes")
        h.Package(Left)
        Dim form As frmMain = h.Open()
        ' Nothing is selected after loading, so both buttons start disabled.
        Assert.False(Harness.Tool(form, "Uninstall").Enabled Or Harness.Tool(form, "Delete").Enabled)
        Harness.ClickRow(Row(form, "Notes"))
        Assert.Equal("Notes", form.LIStatus1.Text)
        Assert.True(Harness.Tool(form, "Uninstall").Enabled And Harness.Tool(form, "Delete").Enabled)
        ' A package without keys is residual and can only be deleted.
        Harness.ClickRow(Row(form, "Old.Game_zzzz9999"))
        Assert.False(Harness.Tool(form, "Uninstall").Enabled)
        Assert.True(Harness.Tool(form, "Delete").Enabled)
        ' Clearing the selection in code, without a click, must still disable both buttons and
        ' empty the status.
        form.livPackets.SelectedItems.Clear()
        Assert.False(Harness.Tool(form, "Uninstall").Enabled Or Harness.Tool(form, "Delete").Enabled)
        Assert.Equal("", form.LIStatus1.Text)
    End Sub

    <Fact>
    Public Sub Job13_ExitClosesTheProgram()
        Dim form As frmMain = h.Open()
        ' The button's text has two trailing spaces, and Tool matches the text exactly.
        Harness.Click(form, "Exit  ")
        Assert.True(form.IsDisposed)
    End Sub

End Class
