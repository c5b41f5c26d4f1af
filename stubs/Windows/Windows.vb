' Stand-in for the part of Windows that lists and removes Windows Store packages (the Windows
' Runtime package manager). Installed packages are the folders, one per package and named by its
' full name, in the folder that the environment variable WINDOWSAPPS names.

Namespace Storage

    ''' <summary>A package's installed folder.</summary>
    Public Class StorageFolder
        Public ReadOnly Property Path As String
        Public ReadOnly Property DateCreated As DateTimeOffset

        Friend Sub New(folder As IO.DirectoryInfo)
            Path = folder.FullName
            DateCreated = New DateTimeOffset(folder.CreationTime)
        End Sub
    End Class

End Namespace

Namespace ApplicationModel

    Public Structure PackageVersion
        Public Major As UShort
        Public Minor As UShort
        Public Build As UShort
        Public Revision As UShort
    End Structure

    Public Class PackageId
        Public ReadOnly Property Name As String
        Public ReadOnly Property FullName As String
        Public ReadOnly Property FamilyName As String
        Public ReadOnly Property PublisherId As String
        Public ReadOnly Property Version As PackageVersion

        Private Sub New(fullName As String, name As String, publisherId As String, version As PackageVersion)
            Me.FullName = fullName
            Me.Name = name
            Me.PublisherId = publisherId
            Me.FamilyName = name & "_" & publisherId
            Me.Version = version
        End Sub

        ''' <summary>
        ''' Takes apart a full name, Name_Version_Architecture_ResourceId_PublisherId; Nothing when
        ''' the text is no package full name.
        ''' </summary>
        Friend Shared Function Parse(fullName As String) As PackageId
            Dim parts As String() = fullName.Split("_"c)
            If parts.Length <> 5 OrElse parts(0) = "" OrElse parts(2) = "" OrElse parts(4) = "" Then Return Nothing
            Dim numbers As String() = parts(1).Split("."c)
            Dim values(3) As UShort
            If numbers.Length <> 4 Then Return Nothing
            For i As Integer = 0 To 3
                If Not UShort.TryParse(numbers(i), Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, values(i)) Then Return Nothing
            Next
            Return New PackageId(fullName, parts(0), parts(4), New PackageVersion With {.Major = values(0), .Minor = values(1), .Build = values(2), .Revision = values(3)})
        End Function
    End Class

    Public Class Package
        Public ReadOnly Property Id As PackageId
        Public ReadOnly Property InstalledLocation As Storage.StorageFolder

        Friend Sub New(id As PackageId, folder As IO.DirectoryInfo)
            Me.Id = id
            InstalledLocation = New Storage.StorageFolder(folder)
        End Sub
    End Class

End Namespace

Namespace Foundation

    Public Enum AsyncStatus
        Started = 0
        Completed = 1
        Canceled = 2
        [Error] = 3
    End Enum

    Public Delegate Sub AsyncOperationWithProgressCompletedHandler(Of TResult, TProgress)(asyncInfo As IAsyncOperationWithProgress(Of TResult, TProgress), asyncStatus As AsyncStatus)

    Public Interface IAsyncOperationWithProgress(Of TResult, TProgress)
        Property Completed As AsyncOperationWithProgressCompletedHandler(Of TResult, TProgress)
        ReadOnly Property Status As AsyncStatus
        ReadOnly Property ErrorCode As Exception
        Function GetResults() As TResult
    End Interface

End Namespace

Namespace Management.Deployment

    Public Class DeploymentResult
        Public ReadOnly Property ErrorText As String

        Friend Sub New(errorText As String)
            Me.ErrorText = errorText
        End Sub
    End Class

    Public Structure DeploymentProgress
        Public Percentage As UInteger
    End Structure

    Public Class PackageManager

        ''' <summary>The folder of installed packages, or Nothing where WINDOWSAPPS names none.</summary>
        Private Shared Function PackagesFolder() As IO.DirectoryInfo
            Dim path As String = Environment.GetEnvironmentVariable("WINDOWSAPPS")
            If String.IsNullOrEmpty(path) OrElse Not IO.Directory.Exists(path) Then Return Nothing
            Return New IO.DirectoryInfo(path)
        End Function

        ''' <summary>
        ''' Windows' own FindPackages with no arguments lists the packages of all users and fails
        ''' with an access-denied error unless the process runs as administrator; this one needs no
        ''' rights and only lists the folder names that parse as full names.
        ''' </summary>
        Public Function FindPackages() As IEnumerable(Of ApplicationModel.Package)
            Dim packages As New List(Of ApplicationModel.Package)
            Dim folder As IO.DirectoryInfo = PackagesFolder()
            If folder Is Nothing Then Return packages
            For Each subFolder As IO.DirectoryInfo In folder.GetDirectories()
                Dim id As ApplicationModel.PackageId = ApplicationModel.PackageId.Parse(subFolder.Name)
                If id IsNot Nothing Then packages.Add(New ApplicationModel.Package(id, subFolder))
            Next
            Return packages
        End Function

        ''' <summary>
        ''' Windows removes the package for the current user through its deployment service; this
        ''' stub deletes the package's folder and everything in it.
        ''' </summary>
        Public Function RemovePackageAsync(packageFullName As String) As Foundation.IAsyncOperationWithProgress(Of DeploymentResult, DeploymentProgress)
            Dim operation As New RemoveOperation
            Threading.Tasks.Task.Run(Sub() operation.Run(packageFullName))
            Return operation
        End Function

        ''' <summary>Removes one package's folder on another thread.</summary>
        Private Class RemoveOperation
            Implements Foundation.IAsyncOperationWithProgress(Of DeploymentResult, DeploymentProgress)

            Private ReadOnly lock As New Object
            Private handler As Foundation.AsyncOperationWithProgressCompletedHandler(Of DeploymentResult, DeploymentProgress)
            Private currentStatus As Foundation.AsyncStatus = Foundation.AsyncStatus.Started
            Private failure As Exception
            Private result As DeploymentResult

            Public Sub Run(packageFullName As String)
                Dim folder As IO.DirectoryInfo = PackagesFolder()
                Try
                    If folder Is Nothing OrElse ApplicationModel.PackageId.Parse(packageFullName) Is Nothing OrElse Not IO.Directory.Exists(IO.Path.Combine(folder.FullName, packageFullName)) Then
                        Throw New ArgumentException("Package " & packageFullName & " is not installed.")
                    End If
                    IO.Directory.Delete(IO.Path.Combine(folder.FullName, packageFullName), True)
                    Finish(Foundation.AsyncStatus.Completed, Nothing)
                Catch ex As Exception
                    Finish(Foundation.AsyncStatus.Error, ex)
                End Try
            End Sub

            Private Sub Finish(status As Foundation.AsyncStatus, ex As Exception)
                Dim toCall As Foundation.AsyncOperationWithProgressCompletedHandler(Of DeploymentResult, DeploymentProgress)
                SyncLock lock
                    failure = ex
                    result = New DeploymentResult(If(ex Is Nothing, "", ex.Message))
                    currentStatus = status
                    toCall = handler
                End SyncLock
                If toCall IsNot Nothing Then toCall(Me, status)
            End Sub

            ''' <summary>
            ''' Windows lets Completed be set only once and fails a second assignment; this stub
            ''' replaces the handler instead.
            ''' </summary>
            Public Property Completed As Foundation.AsyncOperationWithProgressCompletedHandler(Of DeploymentResult, DeploymentProgress) Implements Foundation.IAsyncOperationWithProgress(Of DeploymentResult, DeploymentProgress).Completed
                Get
                    Return handler
                End Get
                Set(value As Foundation.AsyncOperationWithProgressCompletedHandler(Of DeploymentResult, DeploymentProgress))
                    Dim ended As Boolean
                    SyncLock lock
                        handler = value
                        ended = currentStatus <> Foundation.AsyncStatus.Started
                    End SyncLock
                    ' An operation that has already ended calls a handler set afterwards at once.
                    If ended AndAlso value IsNot Nothing Then value(Me, currentStatus)
                End Set
            End Property

            Public ReadOnly Property Status As Foundation.AsyncStatus Implements Foundation.IAsyncOperationWithProgress(Of DeploymentResult, DeploymentProgress).Status
                Get
                    Return currentStatus
                End Get
            End Property

            Public ReadOnly Property ErrorCode As Exception Implements Foundation.IAsyncOperationWithProgress(Of DeploymentResult, DeploymentProgress).ErrorCode
                Get
                    Return failure
                End Get
            End Property

            ''' <summary>
            ''' Called while the operation is still running, this returns Nothing, unlike Windows,
            ''' which throws.
            ''' </summary>
            Public Function GetResults() As DeploymentResult Implements Foundation.IAsyncOperationWithProgress(Of DeploymentResult, DeploymentProgress).GetResults
                Return result
            End Function
        End Class

    End Class

End Namespace
