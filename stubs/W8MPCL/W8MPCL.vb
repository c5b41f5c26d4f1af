' Stands in for W8MPCL, the maker's own shared library, with only the members that the program
' calls. Its registration check can't be had and always refuses.
Imports Microsoft.Win32

Public Class FormatUnit

    ''' <summary>The size in megabytes as a plain number, e.g. "12.5".</summary>
    Public Shared Function GetFormatedMB(bytes As Long) As String
        Return (bytes / 1024 / 1024).ToString("0.##", Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Shared Function GetFormatedGB(bytes As Long) As String
        Return (bytes / 1024 / 1024 / 1024).ToString("0.##", Globalization.CultureInfo.InvariantCulture)
    End Function

End Class

Public Class FileDirectoryInfo

    ''' <summary>Adds the bytes of all files under the folder, sub-folders included, to size.</summary>
    Public Shared Function GetDirectorySize(folder As IO.DirectoryInfo, size As Long) As Long
        For Each file As IO.FileInfo In folder.GetFiles("*", IO.SearchOption.AllDirectories)
            size += file.Length
        Next
        Return size
    End Function

End Class

''' <summary>
''' A plain stand-in: on Windows the shell resolves an indirect string from the package's compiled
''' resource index, which can't be read here. This gives the resource's own name, the last part of
''' its ms-resource address, or "" for text it can't take apart.
''' </summary>
Public Class GetResourceStringFromFile

    Public Shared Function GetResourceFromIndirectString(text As String) As String
        Dim start As Integer = text.IndexOf("ms-resource:", StringComparison.OrdinalIgnoreCase)
        If start < 0 Then Return ""
        Dim address As String = text.Substring(start + "ms-resource:".Length).TrimEnd("}"c)
        Dim parts As String() = address.Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)
        Return If(parts.Length = 0, "", parts(parts.Length - 1))
    End Function

End Class

Public Class MyClsREG_DWORD

    ''' <summary>The DWORD value, or defaultValue where the key or the value is missing.</summary>
    Public Shared Function GetRegValue(root As RegistryKey, path As String, name As String, defaultValue As Integer) As Integer
        Using key As RegistryKey = root.OpenSubKey(path)
            If key Is Nothing Then Return defaultValue
            Dim value As Object = key.GetValue(name)
            Return If(value Is Nothing, defaultValue, CInt(value))
        End Using
    End Function

    ''' <summary>Writes the DWORD; writing notSetValue removes the value instead.</summary>
    Public Shared Sub SetRegValue(root As RegistryKey, path As String, name As String, value As Integer, notSetValue As Integer)
        Using key As RegistryKey = root.CreateSubKey(path)
            If value = notSetValue Then
                key.DeleteValue(name, False)
            Else
                key.SetValue(name, value, RegistryValueKind.DWord)
            End If
        End Using
    End Sub

End Class

Public Class MyClsBlnREG_DWORD

    Public Shared Function RegIsSeted(root As RegistryKey, path As String, name As String) As Boolean
        Return MyClsREG_DWORD.GetRegValue(root, path, name, 0) = 1
    End Function

    Public Shared Sub SetRegValue(root As RegistryKey, path As String, name As String, value As Boolean)
        MyClsREG_DWORD.SetRegValue(root, path, name, If(value, 1, 0), -2)
    End Sub

End Class

Public Class DetectWindowsVersion

    ''' <summary>True on Windows 8 (version 6.2) or later.</summary>
    Public Shared Function WindowsVersionOK() As Boolean
        Return Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version >= New Version(6, 2)
    End Function

End Class

Public Class InstanceRunning

    ''' <summary>True where another process of this same program is already running.</summary>
    Public Shared Function InstanceRunning() As Boolean
        Dim current As Process = Process.GetCurrentProcess()
        For Each other As Process In Process.GetProcessesByName(current.ProcessName)
            If other.Id <> current.Id Then Return True
        Next
        Return False
    End Function

End Class

''' <summary>The maker's registration and password check: it can't be had here and always refuses.</summary>
Public Class RegisterPWDOK

    Public Shared Function RegisteredAndPasswordOK(owner As Form) As Boolean
        Return False
    End Function

End Class

Public Class DotNetBarColorSchemeType

    ''' <summary>Sets the program's colour scheme, the Metro style, on the StyleManager.</summary>
    Public Shared Sub SetDotNetBarColorSchemeStyle(manager As DevComponents.DotNetBar.StyleManager)
        manager.ManagerStyle = DevComponents.DotNetBar.eStyle.Metro
        manager.MetroColorParameters = New DevComponents.DotNetBar.Metro.ColorTables.MetroColorGeneratorParameters(Drawing.Color.White, Drawing.Color.FromArgb(43, 87, 154))
    End Sub

End Class

Public Class DPI

    ''' <summary>Scales each column's width from the designer's 96 dpi to the screen's.</summary>
    Public Shared Sub SetListViewColumnWidth(list As ListView)
        Dim dpiX As Single
        Using graphics As Drawing.Graphics = list.CreateGraphics()
            dpiX = graphics.DpiX
        End Using
        For Each column As ColumnHeader In list.Columns
            column.Width = CInt(column.Width * dpiX / 96)
        Next
    End Sub

End Class

Public Class ListViewMoveToNext

    ''' <summary>Removes the selected row and selects the row that took its place, or the new last row.</summary>
    Public Shared Sub DeleteMoveToNext(list As ListView)
        If list.SelectedIndices.Count = 0 Then Return
        Dim index As Integer = list.SelectedIndices(0)
        list.Items.RemoveAt(index)
        If list.Items.Count = 0 Then Return
        Dim nextItem As ListViewItem = list.Items(Math.Min(index, list.Items.Count - 1))
        nextItem.Selected = True
        nextItem.Focused = True
        nextItem.EnsureVisible()
    End Sub

End Class

Public Class FilePermission

    ''' <summary>
    ''' Makes the file or folder, and all in it, deletable by this user: here by clearing read-only
    ''' attributes. False where that fails, e.g. for a path that doesn't exist.
    ''' </summary>
    Public Shared Function ChangeFilePermission(path As String, isFile As Boolean) As Boolean
        Try
            If isFile Then
                If Not IO.File.Exists(path) Then Return False
                IO.File.SetAttributes(path, IO.File.GetAttributes(path) And Not IO.FileAttributes.ReadOnly)
                Return True
            End If
            If Not IO.Directory.Exists(path) Then Return False
            Dim folder As New IO.DirectoryInfo(path)
            folder.Attributes = folder.Attributes And Not IO.FileAttributes.ReadOnly
            For Each entry As IO.FileSystemInfo In folder.GetFileSystemInfos("*", IO.SearchOption.AllDirectories)
                entry.Attributes = entry.Attributes And Not IO.FileAttributes.ReadOnly
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class

Public Class ListViewMatch

    ''' <summary>
    ''' Counts the rows whose text in any of the columns contains the text, ignoring case, and
    ''' selects the first of them.
    ''' </summary>
    Public Shared Function GetMatchedFromListView(list As ListView, text As String, columns As Integer()) As String
        If String.IsNullOrEmpty(text) Then Return "0"
        Dim count As Integer = 0
        For Each item As ListViewItem In list.Items
            For Each column As Integer In columns
                If column < item.SubItems.Count AndAlso item.SubItems(column).Text.IndexOf(text, StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                    count += 1
                    If count = 1 Then
                        item.Selected = True
                        item.EnsureVisible()
                    End If
                    Exit For
                End If
            Next
        Next
        Return count.ToString()
    End Function

End Class
