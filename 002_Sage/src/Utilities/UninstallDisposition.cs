using System.Security.Permissions;

namespace Sage.Utilities
{
    /// <summary>
    /// An enumeration of the uninstallation dispositions.
    /// </summary>
    public enum UninstallDisposition
    {
        /// <summary>
        /// Assembly was uninstalled.
        /// </summary>
        Uninstalled = 1,
        /// <summary>
        /// The request to uninstall failed because the assembly is already in use.
        /// </summary>
        StillInUse = 2,
        /// <summary>
        /// Assembly was already uninstalled.
        /// </summary>
        AlreadyUninstalled = 3,
        /// <summary>
        /// The assembly will be uninstalled after reboot.
        /// </summary>
        DeletePending = 4,
        /// <summary>
        /// Has install references.
        /// </summary>
        HasInstallReferences = 5,
        /// <summary>
        /// Reference not found.
        /// </summary>
        ReferenceNotFound = 6
    }
}
