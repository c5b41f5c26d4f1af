Imports WinStoreAppUninstaller.Module_Other
Imports ColumnType = WinStoreAppUninstaller.Module_Other.clsListViewItemSorter.enuListViewColumnType

''' <summary>The rules that the jobs rest on.</summary>
Public Class RuleTests
    Inherits PackageTests

    ''' <summary>Reaches the shared sort direction, to start from none.</summary>
    Private Class ClearableSorter
        Inherits clsListViewItemSorter
        Public Shared Sub ClearDirection()
            ' Resets the protected shared direction to none, so InvertSortOrder starts from a
            ' known state.
            m_nSortOrder = 0
        End Sub
    End Class

    Private Shared Function ListOf(ParamArray cells As String()) As ListView
        Dim list As New ListView
        For Each cell As String In cells
            ' Each row has "row" in column 0 and the test cell in column 1, which the sorter then
            ' reads.
            list.Items.Add(New ListViewItem({"row", cell}))
        Next
        Return list
    End Function

    Private Shared Function SortedBy(order As SortOrder, ParamArray cells As String()) As String()
        Dim list As ListView = ListOf(cells)
        ' The handle is created before sorting so the list is sorted as a shown one would be.
        list.CreateControl()
        clsListViewItemSorter.SortListView(list, 1, order)
        Return list.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).ToArray()
    End Function

    <Fact>
    Public Sub Sorter_DetectsTheColumnType()
        ' "iv" is the invariant culture, which reads dates as month/day/year.
        Dim sorter As New clsListViewItemSorter With {.CultureInfoName = "iv"}
        ' Empty cells do not decide the type: "10" and "0.5" with a blank still count as numeric.
        Assert.Equal(ColumnType.Numeric, sorter.DetectColumnType(ListOf("10", "", "0.5"), 1))
        Assert.Equal(ColumnType.Date, sorter.DetectColumnType(ListOf("12/15/2026 10:00:00", "", "01/02/2025 00:00:00"), 1))
        ' A single cell that is not a number makes the column text, and so does a date next to a
        ' number.
        Assert.Equal(ColumnType.Text, sorter.DetectColumnType(ListOf("10", "ten"), 1))
        Assert.Equal(ColumnType.Text, sorter.DetectColumnType(ListOf("12/15/2026", "10"), 1))
    End Sub

    <Fact>
    Public Sub Sorter_SortsNumbersDatesAndTextWithEmptyCellsAtTheStart()
        ' Empty cells come first going up and last going down; numbers are compared by value, so
        ' 10 follows 2.
        Assert.Equal({"", "0.5", "2", "10"}, SortedBy(SortOrder.Ascending, "10", "", "2", "0.5"))
        Assert.Equal({"10", "2", "0.5", ""}, SortedBy(SortOrder.Descending, "10", "", "2", "0.5"))
        ' Compared as dates, 12/15/2024 comes before 01/02/2025, although as text it would come
        ' after.
        Assert.Equal({"", "12/15/2024", "01/02/2025"}, SortedBy(SortOrder.Ascending, "01/02/2025", "", "12/15/2024"))
        Assert.Equal({"01/02/2025", "12/15/2024", ""}, SortedBy(SortOrder.Descending, "01/02/2025", "", "12/15/2024"))
        ' Text is compared character by character, so "b10" comes before "b9".
        Assert.Equal({"", "a", "b10", "b9"}, SortedBy(SortOrder.Ascending, "b9", "a", "", "b10"))
        Assert.Equal({"b9", "b10", "a", ""}, SortedBy(SortOrder.Descending, "b9", "a", "", "b10"))
    End Sub

    <Fact>
    Public Sub Sorter_InvertsTheOrderAndTakesACulture()
        Dim sorter As New clsListViewItemSorter
        ClearableSorter.ClearDirection()
        ' From none the first call gives Ascending, and each later call flips the direction.
        Assert.Equal(SortOrder.Ascending, sorter.InvertSortOrder())
        Assert.Equal(SortOrder.Descending, sorter.InvertSortOrder())
        Assert.Equal(SortOrder.Ascending, sorter.InvertSortOrder())
        sorter.CultureInfoName = "de-DE"
        Assert.Equal("de-DE", sorter.CultureInfoName)
        sorter.CultureInfoName = "iv"
        ' The invariant culture's name is the empty string, so "iv" reads back as "".
        Assert.Equal("", sorter.CultureInfoName)
        sorter.CultureInfoName = ""
        ' An empty name falls back to the current culture.
        Assert.Equal(Globalization.CultureInfo.CurrentCulture.Name, sorter.CultureInfoName)
    End Sub

    <Fact>
    Public Sub Grouping_OlderPackagesJoinTheirAppOrAreResidual()
        h.Package(Notes, "Notes", description:="Takes notes", logo:=True)
        ' An older version of the same app with no registry keys.
        h.Package("Contoso.Notes_1.0.0.0_x64__abcd1234efgh")
        h.Package(Left)
        Dim form As frmMain = h.Open()
        Dim older As ListViewItem = form.livPackets.Items.Cast(Of ListViewItem)().Single(Function(i) i.SubItems(5).Text = "1.0.0.0" AndAlso i.SubItems(1).Text = "Contoso.Notes")
        Dim installed As ListViewItem = form.livPackets.Groups(0).Items(0)
        Assert.Same(form.livPackets.Groups(1), older.Group)
        ' The older package borrows the installed app's name and description, and its status
        ' column says it waits for the update.
        Assert.Equal({"Notes", "Takes notes", "Wait update completed"}, {older.Text, older.SubItems(4).Text, older.SubItems(11).Text})
        Assert.Equal(installed.ImageIndex, older.ImageIndex)
        Dim residual As ListViewItem = form.livPackets.Groups(2).Items.Cast(Of ListViewItem)().Single()
        ' A package with neither keys nor a newer version is residual and is offered for deletion.
        Assert.Equal({"Old.Game_zzzz9999", "Delete"}, {residual.Text, residual.SubItems(11).Text})
    End Sub

    Private Shared Function PacketList(hideMicrosoft As Boolean) As ListView
        Dim list As New ListView
        ' Only two groups are built here, so packages without keys land in group 1.
        list.Groups.AddRange({New ListViewGroup("Installed Apps"), New ListViewGroup("Updated Packets")})
        ' Each list holds a placeholder at index 0, so the first logo found gets index 1.
        Dim small As New ImageList, large As New ImageList
        small.Images.Add(New Bitmap(16, 16))
        large.Images.Add(New Bitmap(16, 16))
        Call New WinStoreApps().GetPacketList(list, large, small, hideMicrosoft)
        Return list
    End Function

    <Fact>
    Public Sub WinStoreApps_ReadsTheRegistryAndKeepsPackagesWithoutKeys()
        Dim folder As String = h.Package(Notes, "Notes", description:="Takes notes", vendor:="Contoso", logo:=True)
        h.Package(Left)
        Assert.Equal(folder & "\Logo.png", New WinStoreApps().GetAppLogoFileName(Notes, folder))
        ' Without an Icon value there is no logo, and the result is "".
        Assert.Equal("", New WinStoreApps().GetAppLogoFileName(Left, Path.Combine(h.Apps, Left)))
        Dim list As ListView = PacketList(False)
        Dim bare As ListViewItem = list.Items.Cast(Of ListViewItem)().Single(Function(i) i.SubItems(3).Text = Left)
        ' A package without keys keeps its row, with an empty name, description and vendor, the
        ' placeholder image and group 1.
        Assert.Equal({"", "", ""}, {bare.Text, bare.SubItems(4).Text, bare.SubItems(7).Text})
        Assert.Equal(0, bare.ImageIndex)
        Assert.Same(list.Groups(1), bare.Group)
        Dim named As ListViewItem = list.Items.Cast(Of ListViewItem)().Single(Function(i) i.SubItems(3).Text = Notes)
        Assert.Equal({"Notes", "Takes notes", "Contoso"}, {named.Text, named.SubItems(4).Text, named.SubItems(7).Text})
        Assert.Equal(1, named.ImageIndex)
    End Sub

    <Fact>
    Public Sub WinStoreApps_HidesTheMicrosoftPublishersInAnyCase()
        For Each publisher As String In {"8WEKYB3D8BBWE", "cw5n1h2txyewy", "Kzf8qxf38zg5c"}
            h.Package("Microsoft.App" & publisher.Length & publisher(0) & "_1.0.0.0_x64__" & publisher)
        Next
        h.Package(Left)
        Assert.Equal(4, PacketList(False).Items.Count)
        ' With hiding on, only Left is left, so ids in any case are matched.
        Assert.Equal({Left}, PacketList(True).Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(3).Text))
    End Sub

    <Fact>
    Public Sub WinStoreApps_RemoveAppGivesItsResultWithoutMessages()
        Dim folder As String = h.Package(Notes, "Notes")
        ' False runs the removal without message boxes; the code returned is 0 on success and 1
        ' once the package is gone.
        Assert.Equal(0, New WinStoreApps().RemoveApp(Notes, False))
        Assert.False(Directory.Exists(folder))
        Assert.Equal(1, New WinStoreApps().RemoveApp(Notes, False))
    End Sub

    <Fact>
    Public Sub Settings_AreSavedAndReadBackWithTheirDefaults()
        ' The Harness cleared the settings key, so each setting shows its default.
        Assert.Equal({"LargeIcon", "0", "None", "False", "True"}, {ListViewMode.ToString(), SortColumnID.ToString(), LastSortOrder.ToString(), HideMicrosoftApps.ToString(), BackgroundColor.IsEmpty.ToString()})
        ListViewMode = ViewMode.Details
        SortColumnID = 9
        LastSortOrder = SortOrder.Descending
        HideMicrosoftApps = True
        BackgroundColor = Color.Red
        Assert.Equal({"Details", "9", "Descending", "True", Color.Red.ToArgb().ToString()}, {ListViewMode.ToString(), SortColumnID.ToString(), LastSortOrder.ToString(), HideMicrosoftApps.ToString(), BackgroundColor.ToArgb().ToString()})
        HideMicrosoftApps = False
        ' Storing ARGB -2 reads back as an empty colour.
        BackgroundColor = Color.FromArgb(-2)
        Assert.False(HideMicrosoftApps)
        Assert.True(BackgroundColor.IsEmpty)
    End Sub

    <Fact>
    Public Sub Batch_CheckMarksSetTheButtonsAndDeleteSkipsInstalledApps()
        h.Package(Notes, "Notes")
        Dim leftFolder As String = h.Package(Left)
        Dim form As frmMain = h.Open()
        Harness.Click(form, "Batch Select")
        Dim installed As ListViewItem = form.livPackets.Groups(0).Items(0)
        Dim residual As ListViewItem = form.livPackets.Groups(2).Items(0)
        ' Uninstall is enabled only while an installed row is checked, and Delete only while a
        ' residual row is checked.
        Dim buttons As Func(Of Boolean()) = Function() {form.btiUninstall.Enabled, form.btiDelete.Enabled}
        Assert.Equal({False, False}, buttons())
        installed.Checked = True
        Assert.Equal({True, False}, buttons())
        residual.Checked = True
        Assert.Equal({True, True}, buttons())
        installed.Checked = False
        Assert.Equal({False, True}, buttons())
        installed.Checked = True
        Dim shown As List(Of String) = Harness.Answer(Sub() Harness.Click(form, "Delete"), "Yes", "OK")
        ' Batch deletion skips the checked installed app with a note, removes the residual folder
        ' and keeps Notes' row.
        Assert.Equal("Notg: Batch deletion will skip the installed applications!", shown(1))
        Assert.False(Directory.Exists(leftFolder))
        Assert.Equal({"Notes"}, form.livPackets.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub Delete_KeepsTheRowWhenTheFolderCannotBeMadeDeletable()
        Dim leftFolder As String = h.Package(Left)
        Dim form As frmMain = h.Open()
        Harness.ClickRow(form.livPackets.Items(0))
        ' The folder is removed behind the program, so its delete cannot go ahead.
        Directory.Delete(leftFolder, True)
        ' Later boxes get "Yes" again, or are closed if they have no Yes button.
        Harness.Answer(Sub() Harness.Click(form, "Delete"), "Yes")
        Assert.Equal(1, form.livPackets.Items.Count)
    End Sub

End Class
