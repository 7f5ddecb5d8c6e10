/*
 * Contract for an importer exposing progress and completion events alongside a bool-returning
 * Import method.
 */
namespace iPhoneImportSyncGuide
{
    using System;
    
    public interface SyncInterface
    {
        event EventHandler<SyncProgressEventArgs> SyncProgress;

        event EventHandler<SyncCompletedEventArgs> SyncCompleted;

        bool Import();
    }
}
