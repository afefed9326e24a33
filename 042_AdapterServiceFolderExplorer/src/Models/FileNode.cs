/*
 * Represents one file in the explorer together with the extra files linked to it. The constructor
 * reads the owner from the file's access control list, loads stored routine documents through the
 * FileInfo extensions, and fills FileItems only when there are any. AddFile and AddFileItem append
 * linked items after a case-insensitive duplicate check, and RemoveFileItem drops them by path.
 * Both write the current document list back through SetFileRoutineDocuments. Execution details are
 * not held in the object but read and written through FileInfo extension methods.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.AccessControl;
using System.Security.Principal;
using System.Threading;
using Adapter.Service.FolderExplorer.Extensions;
using Adapter.Service.FolderExplorer.Helpers;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Microsoft.Practices.ObjectBuilder2;
using NLog;

namespace Adapter.Service.FolderExplorer.Models
{
    public class FileNode : IFileItems, ICreationDetails, IHasThumbnail, IExecutionDetails
    {
        #region Private Fields

        private static readonly Logger _logger = LogManager.GetCurrentClassLogger();

        #endregion Private Fields

        #region Public Constructors

        public FileNode(FileInfo i_FileInfo, string i_Label = null)
        {
            FileInfo = i_FileInfo;
            Label = i_Label;
            // Only a null label falls back to the file name; an empty label is kept as the name.
            Name = i_Label ?? FileInfo.Name;
            UID = FileInfo.FullName.ToUid();

            CreationDate = FileInfo.LastWriteTime;

            try
            {
                // The owner lookup reads the file's security descriptor. A null owner leaves
                // CreationUser null.
                var creationUserInfo = File.GetAccessControl(FileInfo.FullName)
                    .GetOwner(typeof(NTAccount));
                CreationUser = creationUserInfo != null ? creationUserInfo.ToString() : null;
            }
            catch (IdentityNotMappedException ex)
            {
                // The owner is a SID with no matching account, so a placeholder is stored and
                // construction carries on.
                CreationUser = "Unresolved SID";
                _logger?.Warn(ex, $"Unresolved SID while getting owner of {FileInfo.FullName}");

                // Attempt to fix permissions
                try
                {
                    var fileSecurity = File.GetAccessControl(FileInfo.FullName);
                    // Turns protection off so the file inherits its parent folder's rules again;
                    // the preserveInheritance argument is ignored when protection is off. This
                    // writes to the file's ACL as a side effect of building the node, and a
                    // failure here is only logged.
                    fileSecurity.SetAccessRuleProtection(isProtected: false, preserveInheritance: true);
                    File.SetAccessControl(FileInfo.FullName, fileSecurity);
                    _logger?.Info($"Reset ACL and enabled inheritance on {FileInfo.FullName} due to unresolved SID.");
                }
                catch (Exception innerEx)
                {
                    _logger?.Error(innerEx, $"Failed to clean ACLs for {FileInfo.FullName}");
                }
            }
            catch (Exception ex)
            {
                CreationUser = "Unknown";
                _logger?.Error(ex, $"Unexpected error while getting owner of {FileInfo.FullName}");
            }

            // FilePath holds the containing folder, not the file itself.
            FilePath = FileInfo.DirectoryName;

            // A null result is treated as no documents. In that case FileItems stays null, and
            // FileNames, GetFileItem, AddFileItem and RemoveFileItem each handle the null.
            var fileRoutineDocuments = FileInfo.GetFileRoutineDocuments() ?? new List<FileRoutineDocument>();

            if (!fileRoutineDocuments.Any())
                return;

            FileItems = new List<IFile>();
            fileRoutineDocuments.ForEach(i_File => FileItems.Add(i_File));
        }

        #endregion Public Constructors

        #region Public Properties

        public string Name { get; set; }
        public string UID { get; set; }
        public FileInfo FileInfo { get; set; }
        public DateTime CreationDate { get; }
        public string CreationUser { get; }
        public object Data { get; set; }
        public string FilePath { get; set; }
        public IList<IFile> FileItems { get; set; }

        /// <summary>
        /// Built fresh on every read by flattening the FileNames of all linked items, so changes
        /// made to the returned list are not kept.
        /// </summary>
        public IList<string> FileNames
        {
            get
            {
                IList<string> fileNames = new List<string>();

                if (FileItems == null)
                    return fileNames;

                // Skipping this node keeps the getter from calling itself without end if the node
                // is ever linked into its own list.
                foreach (IFile file in FileItems)
                    if (file != this)
                        foreach (var fn in file.FileNames)
                            fileNames.Add(fn);

                return fileNames;
            }
        }

        public string Label { get; set; }

        /// <summary>
        /// When FileInfo is null the getter returns the default value and the setter does nothing.
        /// The same holds for the two properties below.
        /// </summary>
        public DateTime LastExecutionDate
        {
            get => FileInfo?.GetLastExecutionDate() ?? default;
            set
            {
                if (FileInfo == null)
                    return;
                FileInfo.SetLastExecutionDate(value);
            }
        }

        public TimeSpan LastExecutionDuration
        {
            get => FileInfo?.GetLastExecutionDuration() ?? default;
            set
            {
                if (FileInfo == null)
                    return;
                FileInfo.SetLastExecutionDuration(value);
            }
        }

        public string LastExecutedBy
        {
            get => FileInfo?.GetLastExecutedBy();
            set
            {
                if (FileInfo == null)
                    return;
                FileInfo.SetLastExecutedBy(value);
            }
        }

        #endregion Public Properties

        #region Public Methods

        /// <summary>
        /// The path is wrapped in an AuxiliaryFileItem whose FileNames holds that path. Adding the
        /// same path twice, in any letter case, is therefore caught as a duplicate.
        /// </summary>
        public void AddFile(string i_FilePath, CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            var auxFile = new AuxiliaryFileItem(i_FilePath);
            AddFileItem(auxFile);
        }

        public T GetFileItem<T>(CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null) where T : IFile
        {
            // The first linked item of type T; default when there is none.
            return FileItems == null ? default : FileItems.OfType<T>().FirstOrDefault();
        }

        #endregion Public Methods

        #region Private Methods

        /// <summary>
        /// Only items implementing IFileRoutineDocument are saved, each rebuilt from its FilePath
        /// alone, so other item kinds and any names in a document's FileNames are not passed on.
        /// FileItems must be non-null here, and both callers ensure that.
        /// </summary>
        private void UpdateFileRoutineDocuments()
        {
            var fileList = FileItems.OfType<IFileRoutineDocument>().ToList();
            var fileRoutineDocuments = new List<FileRoutineDocument>();
            fileList.ForEach(i_File => fileRoutineDocuments.Add(new FileRoutineDocument(i_File.FilePath)));

            FileInfo.SetFileRoutineDocuments(fileRoutineDocuments);
        }

        public void AddFileItem(IFile i_FilePath, CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            if (FileItems == null)
                FileItems = new List<IFile>();

            // An item is a duplicate when any of its FileNames matches a name already linked. A
            // FileRoutineDocument built only from a path has an empty FileNames list, so it never
            // matches and is always added.
            if (DoesFileItemAlreadyExist(i_FilePath))
                return;

            FileItems.Add(i_FilePath);
            UpdateFileRoutineDocuments();
        }

        public void RemoveFileItem(string i_FilePath)
        {
            if (FileItems == null)
                return;

            // Matching on FilePath is exact and case-sensitive. The matches are copied to a list
            // first, because removing from FileItems while the lazy Where query is still
            // enumerating it would throw.
            foreach (var file in FileItems.Where(p => p.FilePath == i_FilePath).ToList()) FileItems.Remove(file);

            // The stored document list is rewritten even when nothing matched.
            UpdateFileRoutineDocuments();
        }

        private bool DoesFileItemAlreadyExist(IFile i_IFile)
        {
            var otherFileNames = FileNames;

            var iFileFileNames = i_IFile.FileNames;

            if (otherFileNames == null)
                return false;

            if (iFileFileNames == null)
                return false;

            foreach (var filename in iFileFileNames)
            {
                // The comparison ignores case using the current culture, so "Plan.PDF" matches an
                // existing "plan.pdf".
                bool isExist = otherFileNames.Contains(filename, StringComparer.CurrentCultureIgnoreCase);
                if (isExist)
                    return true;
            }

            return false;
        }

        #endregion Private Methods
    }
}
