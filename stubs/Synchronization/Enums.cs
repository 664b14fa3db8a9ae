// Stand-in for the enumerations of Microsoft Sync Framework / Sync Services for ADO.NET
// (Microsoft.Synchronization and Microsoft.Synchronization.Data), with the values WellaBex reads.
namespace Microsoft.Synchronization
{
    public enum SyncStage
    {
        ReadingSchema, CreatingSchema, ReadingMetadata, UploadingChanges, DownloadingChanges,
        GettingInserts, GettingUpdates, GettingDeletes, ApplyingChanges, ApplyingInserts, ApplyingUpdates,
        ApplyingDeletes, WritingMetadata
    }

    public enum SyncSessionState { Ready, Synchronizing }
}

namespace Microsoft.Synchronization.Data
{
    public enum SyncDirection { DownloadOnly, UploadOnly, Bidirectional, Snapshot }

    public enum TableCreationOption
    {
        CreateNewTableOrFail, DropExistingOrCreateNewTable, TruncateExistingOrCreateNewTable,
        UploadExistingOrCreateNewTable, UseExistingTableOrFail
    }

    public enum ResolveAction { FireEvent, ClientWins, ServerWins }

    public enum ApplyAction { Continue, RetryApplyingRow, RetryWithForceWrite }

    public enum ConflictType
    {
        Unknown, ErrorsOccurred, ClientInsertServerInsert, ClientUpdateServerUpdate,
        ClientUpdateServerDelete, ClientDeleteServerUpdate
    }
}
