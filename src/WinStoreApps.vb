' Lists installed Windows app packages in a WinForms ListView and uninstalls packages by full
' name. GetPacketList enumerates packages through the deployment PackageManager and builds a
' twelve-column row for each one. It fills the display name, description and vendor from registry
' keys under HKEY_CLASSES_ROOT that are named by the package full name, and resolves "@" indirect
' strings through a W8MPCL helper. The logo path comes from the same registry key and is mapped
' into the install folder, and its image is added to both image lists together. RemoveApp starts
' an asynchronous removal and blocks the caller on a wait handle until it ends.
Imports WinRT = Windows.Management.Deployment
Imports Windows.Foundation
Imports Windows.Management.Deployment
Imports System.Threading
Public Class WinStoreApps
    ''' <summary>
    ''' Adds one item per package to ListViewName without clearing existing items. Any exception for
    ''' a package, such as a missing registry key or an unreadable folder, silently skips that
    ''' package through the empty Catch. The list view must already have at least two groups.
    ''' </summary>
    Public Sub GetPacketList(ByVal ListViewName As ListView, ByVal LargeIconImageList As ImageList, ByVal SmallIconImageList As ImageList, Optional ByVal HideMicrosoftApps As Boolean = False)
        Dim PacketManagerInstance As New WinRT.PackageManager
        Dim InstalledPacketList As IEnumerable(Of Windows.ApplicationModel.Package)
        InstalledPacketList = PacketManagerInstance.FindPackages
        ' One twelve-slot buffer is refilled for every package, in column order: 0 display name, 1
        ' name, 2 family name, 3 full name, 4 description, 5 version, 6 publisher ID, 7 vendor, 8
        ' install path, 9 size, 10 folder creation time, 11 blank.
        Dim PacketArrayFields(11) As String
        For Each Packet In InstalledPacketList
            Try
                ' The publisher ID is read first so that filtered packages are skipped before any
                ' registry or disk work.
                PacketArrayFields(6) = Packet.Id.PublisherId
                If HideMicrosoftApps = True Then
                    ' The comparison is made in lower case, so the three listed publisher IDs
                    ' match regardless of casing.
                    If PacketArrayFields(6).ToLower = "8wekyb3d8bbwe" Then
                        Continue For
                    ElseIf PacketArrayFields(6).ToLower = "cw5n1h2txyewy" Then
                        Continue For
                    ElseIf PacketArrayFields(6).ToLower = "kzf8qxf38zg5c" Then
                        Continue For
                    End If
                End If
                PacketArrayFields(1) = Packet.Id.Name
                PacketArrayFields(0) = Me.GetAppDisplayName(Packet.Id.FullName)
                PacketArrayFields(2) = Packet.Id.FamilyName
                PacketArrayFields(3) = Packet.Id.FullName
                PacketArrayFields(4) = GetAppDescription(Packet.Id.FullName)
                PacketArrayFields(5) = Packet.Id.Version.Major & "." & Packet.Id.Version.Minor & "." & Packet.Id.Version.Build & "." & Packet.Id.Version.Revision
                PacketArrayFields(7) = GetAppVendor(Packet.Id.FullName)
                PacketArrayFields(8) = Packet.InstalledLocation.Path
                Dim InstalledLocationDirectoryInfo As New IO.DirectoryInfo(PacketArrayFields(8))
                ' W8MPCL helpers total the whole install folder, starting from an accumulator of
                ' 0, and format the result as MB.
                PacketArrayFields(9) = W8MPCL.FormatUnit.GetFormatedMB(W8MPCL.FileDirectoryInfo.GetDirectorySize(InstalledLocationDirectoryInfo, 0L))
                PacketArrayFields(10) = Packet.InstalledLocation.DateCreated.DateTime.ToString
                PacketArrayFields(11) = ""
                Dim NewItem As New ListViewItem(PacketArrayFields)
                ' Packages with a resolved display name go to the first group, and those whose
                ' lookup returned "" go to the second.
                If PacketArrayFields(0) <> "" Then
                    NewItem.Group = ListViewName.Groups(0)
                Else
                    NewItem.Group = ListViewName.Groups(1)
                End If
                Dim LogoImage As Image = GetAppLogoImage(Packet.Id.FullName, Packet.InstalledLocation.Path)
                If LogoImage IsNot Nothing Then
                    ' The logo is added to both lists in the same order, so the index taken from
                    ' the small list's count points at the same image in the large list.
                    SmallIconImageList.Images.Add(LogoImage)
                    LargeIconImageList.Images.Add(LogoImage)
                    LogoImage.Dispose()
                    NewItem.ImageIndex = SmallIconImageList.Images.Count - 1
                Else
                    ' Packages without a loadable logo fall back to image index 0.
                    NewItem.ImageIndex = 0
                End If
                ListViewName.Items.Add(NewItem)
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Reads DisplayName from the package's AppModel repository key. A missing key, an empty value
    ''' or any exception yields "".
    ''' </summary>
    Private Function GetAppDisplayName(ByVal AppFullName As String) As String
        Try
            Dim keyPackageInfo As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("Local Settings\Software\Microsoft\Windows\CurrentVersion\AppModel\Repository\Packages\" & AppFullName)
            If keyPackageInfo IsNot Nothing Then
                Dim DisplayNameValue As String = CStr(keyPackageInfo.GetValue("DisplayName", ""))
                keyPackageInfo.Close()
                If DisplayNameValue <> "" Then
                    ' A leading "@" marks an indirect resource reference, which is resolved
                    ' through the W8MPCL helper instead of being shown raw.
                    If DisplayNameValue.StartsWith("@") = True Then
                        Return W8MPCL.GetResourceStringFromFile.GetResourceFromIndirectString(DisplayNameValue)
                    Else
                        Return DisplayNameValue
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Private Function GetAppDescription(ByVal AppFullName As String) As String
        Try
            Dim DescriptionValue As String = ""
            ' Only the first subkey under the package's Windows.Launch ActivatableClassId key is
            ' read, so a package with several apps reports only that one's Description. If the key
            ' is missing, keyAppInfo is Nothing and the resulting exception falls to the Catch,
            ' which returns "".
            Using keyAppInfo As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("Extensions\ContractId\Windows.Launch\PackageId\" & AppFullName & "\ActivatableClassId")
                Dim keyAppSubNames As String() = keyAppInfo.GetSubKeyNames
                Dim keyAppName As String = keyAppSubNames(0)
                Using keyApp As Microsoft.Win32.RegistryKey = keyAppInfo.OpenSubKey(keyAppName)
                    DescriptionValue = CStr(keyApp.GetValue("Description", ""))
                End Using
            End Using
            If DescriptionValue <> "" Then
                If DescriptionValue.StartsWith("@") = True Then
                    Return W8MPCL.GetResourceStringFromFile.GetResourceFromIndirectString(DescriptionValue)
                Else
                    Return DescriptionValue
                End If
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Does the same first-subkey lookup as GetAppDescription, but reads the Vendor value.
    ''' </summary>
    Private Function GetAppVendor(ByVal AppFullName As String) As String
        Try
            Dim VendorValue As String = ""
            Using keyAppInfo As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("Extensions\ContractId\Windows.Launch\PackageId\" & AppFullName & "\ActivatableClassId")
                Dim keyAppSubNames As String() = keyAppInfo.GetSubKeyNames
                Dim keyAppName As String = keyAppSubNames(0)
                Using keyApp As Microsoft.Win32.RegistryKey = keyAppInfo.OpenSubKey(keyAppName)
                    VendorValue = CStr(keyApp.GetValue("Vendor", ""))
                End Using
            End Using
            If VendorValue <> "" Then
                If VendorValue.StartsWith("@") = True Then
                    Return W8MPCL.GetResourceStringFromFile.GetResourceFromIndirectString(VendorValue)
                Else
                    Return VendorValue
                End If
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Builds an absolute logo path from the Icon value of the package's first launch class. It
    ''' returns "" when the key, the value or the "/Files/" segment is missing.
    ''' </summary>
    Public Function GetAppLogoFileName(ByVal AppFullName As String, ByVal AppFolderPath As String) As String
        Try
            Dim LogoFileName As String = ""
            Using keyAppInfo As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("Extensions\ContractId\Windows.Launch\PackageId\" & AppFullName & "\ActivatableClassId")
                Dim keyAppSubNames As String() = keyAppInfo.GetSubKeyNames
                Dim keyAppName As String = keyAppSubNames(0)
                Using keyApp As Microsoft.Win32.RegistryKey = keyAppInfo.OpenSubKey(keyAppName)
                    LogoFileName = CStr(keyApp.GetValue("Icon", ""))
                End Using
            End Using
            If LogoFileName <> "" Then
                ' Takes the text after the first "/Files/". For an Icon value ending in
                ' "/Files/Assets/Logo.png}" this gives "Assets/Logo.png}", which the next steps
                ' turn into AppFolderPath & "\Assets\Logo.png". With no "/Files/" in the value,
                ' index 1 is out of range and the Catch returns "".
                Dim LogoFileNameTemp As String = System.Text.RegularExpressions.Regex.Split(LogoFileName, "/Files/")(1)
                If LogoFileNameTemp <> "" Then
                    LogoFileNameTemp = LogoFileNameTemp.Replace("/", "\")
                    LogoFileNameTemp = LogoFileNameTemp.Replace("}", "")
                    Return AppFolderPath & "\" & LogoFileNameTemp
                End If
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns Nothing when no path is found or the file cannot be loaded, and the caller maps that
    ''' to image index 0.
    ''' </summary>
    Private Function GetAppLogoImage(ByVal AppFullName As String, ByVal AppFolderPath As String) As Image
        Dim LogoFullPath As String = GetAppLogoFileName(AppFullName, AppFolderPath)
        Try
            If LogoFullPath <> "" Then
                Return Image.FromFile(LogoFullPath)
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Uninstalls the package with the given full name and blocks until the operation ends. With
    ''' ShowResult True, the outcome is shown in a message box and 0 is returned. Otherwise nothing
    ''' is shown, and the result is 0 only on Completed and 1 for error, cancel or any other status.
    ''' </summary>
    Public Function RemoveApp(ByVal AppFullName As String, ByVal ShowResult As Boolean) As Integer
        Dim RemoveResult As Integer = 0
        Dim PacketManagerInstance As New WinRT.PackageManager

        Dim depOperation As IAsyncOperationWithProgress(Of DeploymentResult, DeploymentProgress) = PacketManagerInstance.RemovePackageAsync(AppFullName)
        Dim CompletedEvent As New ManualResetEvent(False)
        '注册一个匿名方法来等待执行结果通知并重置等待事件
        depOperation.Completed = New AsyncOperationWithProgressCompletedHandler(Of DeploymentResult, DeploymentProgress)(Function(depProgress, status)
                                                                                                                            CompletedEvent.Set()
                                                                                                                        End Function)
        '等候事件重置
        CompletedEvent.WaitOne()
        ' The handle is closed only after WaitOne returns, by which time the handler has already
        ' called Set.
        CompletedEvent.Close()
        ' Status is read after the wait, so it reflects the final state of the removal.
        If depOperation.Status = AsyncStatus.Error Then
            ' On error, the DeploymentResult supplies ErrorText, which is shown alongside the
            ' operation's ErrorCode.
            Dim deploymentResult As DeploymentResult = depOperation.GetResults
            If ShowResult = True Then
                MessageBox.Show(depOperation.ErrorCode.ToString & "; " & deploymentResult.ErrorText, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                RemoveResult = 1
            End If
        ElseIf depOperation.Status = AsyncStatus.Canceled Then
            If ShowResult = True Then
                MessageBox.Show("Uninstallation canceled!", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                RemoveResult = 1
            End If
        ElseIf depOperation.Status = AsyncStatus.Completed Then
            If ShowResult = True Then
                MessageBox.Show("Uninstallation succeeded!", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                RemoveResult = 0
            End If
        Else
            If ShowResult = True Then
                MessageBox.Show("Uninstallation status unknown!", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                RemoveResult = 1
            End If
        End If
        Return RemoveResult
    End Function

End Class
