/*
 * Declares the conflict, edit-state and merge-state enums plus the progress-reporting interface,
 * status flags and handler delegate for a sync service.
 */
namespace Autodesk.Gis.Map.Platform.SyncService {
    using System;
    using System.Runtime.CompilerServices;

    public enum ConflictType {
        NotExtracted = 4,
        Existing = 3,
        Deleted = 2,
        Modified = 1,
        None = 0
    }

    public enum EditStateType {
        Deleted = 3,
        Modified = 2,
        New = 1,
        Original = 0
    }

    public interface IProgressArgs : IDisposable {
        string CurrentClassName { get; }
        int NumberInserted { get; }
        int NumberRead { get; }
        /// <summary>
        /// Write-only, so a ProgressEventHandler can set a status but cannot read one back.
        /// </summary>
        ProgressStatus Status { set; }
    }

    public enum MergeStateType {
        Discard = 2,
        Accept = 1,
        None = 0,
        Skip = 3
    }

    public delegate void ProgressEventHandler(IProgressArgs args);

    [Flags]
    public enum ProgressStatus {
        /// <summary>
        /// Continue is zero, so it means no flag is set; Cancel is the only bit.
        /// </summary>
        Cancel = 2,
        Continue = 0
    }
}
