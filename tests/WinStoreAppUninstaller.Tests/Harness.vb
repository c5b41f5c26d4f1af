Imports System.Reflection
Imports DevComponents.DotNetBar

' The tests share the WINDOWSAPPS variable, the registry and the display.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Lays out packages as folders under a temporary WINDOWSAPPS and their registry keys where
''' Windows keeps them, opens frmMain behind its start-up checks, and removes all of it again,
''' restoring the program's saved settings.
''' </summary>
Public Class Harness
    Implements IDisposable

    Private Const AllInstance As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance
    Private Const PackagesKey As String = "Local Settings\Software\Microsoft\Windows\CurrentVersion\AppModel\Repository\Packages\"
    Private Const AppsKey As String = "Extensions\ContractId\Windows.Launch\PackageId\"
    Public Shared ReadOnly SettingsKey As String = CStr(GetType(frmMain).Assembly.GetType("WinStoreAppUninstaller.Module_Other").GetField("STRegLocation", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing))
    Public Shared PickedColor As Color

    Public ReadOnly Apps As String = Path.Combine(Path.GetTempPath(), "wsau-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly fullNames As New List(Of String)
    Private ReadOnly forms As New List(Of Form)
    Private ReadOnly savedSettings As New Dictionary(Of String, Object)

    Public Sub New()
        Directory.CreateDirectory(Apps)
        Environment.SetEnvironmentVariable("WINDOWSAPPS", Apps)
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(SettingsKey)
            If key IsNot Nothing Then
                For Each name As String In key.GetValueNames()
                    savedSettings(name) = key.GetValue(name)
                Next
            End If
        End Using
        ClearSettings()
    End Sub

    Public Shared Sub ClearSettings()
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(SettingsKey)
            For Each name As String In key.GetValueNames()
                key.DeleteValue(name)
            Next
        End Using
    End Sub

    ''' <summary>Lays out an installed package; a display name, description, vendor or logo also writes its registry keys.</summary>
    Public Function Package(fullName As String, Optional displayName As String = "", Optional bytes As Integer = 0, Optional description As String = "", Optional vendor As String = "", Optional logo As Boolean = False) As String
        Dim folder As String = Path.Combine(Apps, fullName)
        Directory.CreateDirectory(folder)
        File.WriteAllBytes(Path.Combine(folder, "data.bin"), New Byte(bytes - 1) {})
        fullNames.Add(fullName)
        If displayName <> "" Then Registry.ClassesRoot.CreateSubKey(PackagesKey & fullName).SetValue("DisplayName", displayName)
        If description & vendor <> "" OrElse logo Then
            Using key As RegistryKey = Registry.ClassesRoot.CreateSubKey(AppsKey & fullName & "\ActivatableClassId\App")
                key.SetValue("Description", description)
                key.SetValue("Vendor", vendor)
                If logo Then key.SetValue("Icon", "@{" & fullName & "?ms-resource://" & fullName & "/Files/Logo.png}")
            End Using
        End If
        ' The program joins the logo's path with "\" as on Windows; here that makes it one file name.
        If logo Then
            Using image As New Bitmap(32, 32)
                image.Save(folder & "\Logo.png", Imaging.ImageFormat.Png)
            End Using
        End If
        Return folder
    End Function

    ''' <summary>Creates frmMain as the program does and runs what its Load does after the start-up checks, then Timer1_Tick.</summary>
    Public Function Open() As frmMain
        Dim form As New frmMain
        forms.Add(form)
        ' frmMain_Load ends the process at its checks (no Windows 8 here; the registration always refuses).
        RemoveHandler form.Load, CType([Delegate].CreateDelegate(GetType(EventHandler), form, "frmMain_Load"), EventHandler)
        form.Show()
        form.Enabled = False
        W8MPCL.DotNetBarColorSchemeType.SetDotNetBarColorSchemeStyle(form.StyleManager1)
        W8MPCL.DPI.SetListViewColumnWidth(form.livPackets)
        form.panFind.Height = form.txtFind.Height
        form.txtFind.Location = New Point(form.txtFind.Location.X, -1)
        form.DotNetBarManager1.Bars.Add(form.BarOther)
        form.BarOther.DockSide = eDockSide.Top
        form.DotNetBarManager1.Bars.Add(Toolbar(form))
        Toolbar(form).DockSide = eDockSide.Top
        form.Timer1.Enabled = True
        Dim timeout As Date = Date.Now.AddSeconds(30)
        Do Until form.Enabled OrElse Date.Now > timeout
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Assert.True(form.Enabled, "the list did not load")
        Return form
    End Function

    Public Shared Function Toolbar(form As frmMain) As Bar
        Return CType(GetType(frmMain).GetField("_BarToolbar", AllInstance).GetValue(form), Bar)
    End Function

    ''' <summary>The item of the toolbar that shows this text, as the user sees it.</summary>
    Public Shared Function Tool(form As frmMain, text As String) As ToolStripItem
        Dim strip As ToolStrip = Toolbar(form).Controls.OfType(Of ToolStrip)().Single()
        Return strip.Items.Cast(Of ToolStripItem)().Single(Function(item) item.Text = text)
    End Function

    ''' <summary>Clicks a toolbar button, or opens its drop-down and clicks the entry.</summary>
    Public Shared Sub Click(form As frmMain, text As String, Optional entry As String = Nothing)
        Dim item As ToolStripItem = Tool(form, text)
        Assert.True(item.Enabled, text & " is disabled")
        If entry Is Nothing Then
            item.PerformClick()
        Else
            Dim menu As ToolStripDropDownItem = CType(item, ToolStripDropDownItem)
            menu.ShowDropDown()
            Dim choice As ToolStripItem = menu.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = entry)
            menu.HideDropDown()
            choice.PerformClick()
        End If
    End Sub

    ''' <summary>A mouse click on a control.</summary>
    Public Shared Sub ClickOn(control As Control)
        Invoke(control, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>Selects a row with a click, as the user does.</summary>
    Public Shared Sub ClickRow(item As ListViewItem)
        item.Selected = True
        ClickOn(item.ListView)
    End Sub

    ''' <summary>Runs the action with the user's locale set to the named culture.</summary>
    Public Shared Sub InCulture(name As String, action As Action)
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(name)
        Try
            action()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    Public Shared Function Invoke(target As Object, method As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(method, AllInstance).Invoke(target, args)
    End Function

    ''' <summary>
    ''' Runs the action while a timer answers each message box it opens with the next answer (a
    ''' button's text), or picks a colour in the colour dialog; gives the texts of the boxes.
    ''' </summary>
    Public Shared Function Answer(action As Action, ParamArray answers As String()) As List(Of String)
        Dim texts As New List(Of String)
        Dim answered As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(d) d.Modal AndAlso d.Visible AndAlso Not answered.Contains(d)).ToArray()
                    answered.Add(dialog)
                    Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", AllInstance)
                    texts.Add(If(text Is Nothing, dialog.Text, CStr(text.GetValue(dialog))))
                    If dialog.Text = "Color" Then
                        Dim base As Control = dialog.Controls.Cast(Of Control)().First(Function(c) c.GetType().Name = "BaseColorControl")
                        Dim swatch As Control = base.Controls.Cast(Of Control)().Last(Function(c) c.GetType().Name = "SmallColorControl")
                        PickedColor = CType(swatch.GetType().GetProperty("InternalColor", AllInstance).GetValue(swatch), Color)
                        ClickOn(swatch)
                    End If
                    Dim button As Button = dialog.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = answers(Math.Min(texts.Count - 1, answers.Length - 1)))
                    If button Is Nothing Then dialog.Close() Else button.PerformClick()
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each form As Form In forms
            If Not form.IsDisposed Then form.Close()
        Next
        For Each fullName As String In fullNames
            Registry.ClassesRoot.DeleteSubKeyTree(PackagesKey & fullName, False)
            Registry.ClassesRoot.DeleteSubKeyTree(AppsKey & fullName, False)
        Next
        Directory.Delete(Apps, True)
        ClearSettings()
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(SettingsKey)
            For Each setting As KeyValuePair(Of String, Object) In savedSettings
                key.SetValue(setting.Key, setting.Value)
            Next
        End Using
    End Sub

End Class

''' <summary>A test class whose packages a Harness lays out and removes.</summary>
Public MustInherit Class PackageTests
    Implements IDisposable

    Protected Const Notes As String = "Contoso.Notes_1.2.3.4_x64__abcd1234efgh"
    Protected Const Left As String = "Old.Game_1.0.0.0_neutral__zzzz9999"
    Protected ReadOnly h As New Harness

    Public Sub Dispose() Implements IDisposable.Dispose
        h.Dispose()
    End Sub

End Class
