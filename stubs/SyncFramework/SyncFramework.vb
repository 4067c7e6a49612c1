' Stand-in for Microsoft Sync Framework 2.1 (Microsoft.Synchronization and
' Microsoft.Synchronization.Files), which is not served as a package. It holds only the members
' that the splash's network synchronisation (008 LANDANEX/FrmSplash.vb) calls. A synchronisation
' cannot be run here: Synchronize throws, which the caller reports as a synchronisation error.

Namespace Global.Microsoft.Synchronization

    Public Enum ConflictResolutionPolicy
        ApplicationDefined
        DestinationWins
        SourceWins
    End Enum

    Public Enum CollisionConflictResolutionPolicy
        ApplicationDefined
        SourceWins
        DestinationWins
        RenameSource
        RenameDestination
    End Enum

    Public Enum SyncDirectionOrder
        Upload
        Download
        UploadAndDownload
        DownloadAndUpload
    End Enum

    Public Class SyncProviderConfiguration
        Public Property ConflictResolutionPolicy As ConflictResolutionPolicy
        Public Property CollisionConflictResolutionPolicy As CollisionConflictResolutionPolicy
    End Class

    Public MustInherit Class SyncProvider
        Public ReadOnly Property Configuration As New SyncProviderConfiguration
    End Class

    Public Class SyncOrchestrator
        Public Property LocalProvider As SyncProvider
        Public Property RemoteProvider As SyncProvider
        Public Property Direction As SyncDirectionOrder

        ''' <summary>
        ''' Unlike Sync Framework, whose Synchronize runs the session between the two providers and
        ''' returns SyncOperationStatistics, this stub never synchronises and returns nothing.
        ''' </summary>
        Public Sub Synchronize()
            Throw New NotSupportedException("Microsoft Sync Framework is not available on this machine.")
        End Sub
    End Class

End Namespace

Namespace Global.Microsoft.Synchronization.Files

    <Flags>
    Public Enum FileSyncOptions
        None = 0
        ExplicitDetectChanges = 1
        RecycleDeletedFiles = 2
        RecyclePreviousFileOnUpdates = 4
        RecycleConflictLoserFiles = 8
        CompareFileStreams = 16
    End Enum

    Public Class FileSyncScopeFilter
        Public ReadOnly Property FileNameExcludes As New List(Of String)
        Public ReadOnly Property SubdirectoryExcludes As New List(Of String)
        Public ReadOnly Property FileNameIncludes As New List(Of String)
        Public Property AttributeExcludeMask As IO.FileAttributes

        Public Sub New()
        End Sub

        Public Sub New(fileNameExcludes As IEnumerable(Of String), subdirectoryExcludes As IEnumerable(Of String), attributeExcludeMask As Object, fileNameIncludes As IEnumerable(Of String))
            If fileNameExcludes IsNot Nothing Then Me.FileNameExcludes.AddRange(fileNameExcludes)
            If subdirectoryExcludes IsNot Nothing Then Me.SubdirectoryExcludes.AddRange(subdirectoryExcludes)
            If fileNameIncludes IsNot Nothing Then Me.FileNameIncludes.AddRange(fileNameIncludes)
            If attributeExcludeMask IsNot Nothing Then Me.AttributeExcludeMask = CType(attributeExcludeMask, IO.FileAttributes)
        End Sub
    End Class

    Public Class FileSyncProvider
        Inherits Global.Microsoft.Synchronization.SyncProvider
        Implements IDisposable

        Public ReadOnly Property RootDirectoryPath As String
        Public ReadOnly Property ScopeFilter As FileSyncScopeFilter
        Public ReadOnly Property FileSyncOptions As FileSyncOptions

        ''' <summary>
        ''' The metadata directory, metadata file name, temporary directory and conflict-loser path
        ''' are ignored here; Sync Framework's provider keeps its sync metadata and temporary files
        ''' in them.
        ''' </summary>
        Public Sub New(rootDirectoryPath As String, scopeFilter As FileSyncScopeFilter, fileSyncOptions As FileSyncOptions, metadataDirectoryPath As String, metadataFileName As String, tempDirectoryPath As String, pathToSaveConflictLoserFiles As String)
            Me.RootDirectoryPath = rootDirectoryPath
            Me.ScopeFilter = scopeFilter
            Me.FileSyncOptions = fileSyncOptions
        End Sub

        ' Holds no metadata files or handles here, so there is nothing to release.
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
