// Stand-in for the scripting runtime's COM file system object (ProgId "Scripting.FileSystemObject"), written
// from what Express calls late-bound: FolderExists and CreateFolder, on the real file system.
using System.IO;
using System.Runtime.InteropServices;

namespace Scripting
{
    [ProgId("Scripting.FileSystemObject")]
    public class FileSystemObject
    {
        public bool FolderExists(string FolderSpec) => Directory.Exists(FolderSpec);

        /// <summary>Makes the last folder of the path only: an existing folder or a missing parent is an error, as in COM.</summary>
        public void CreateFolder(string Path)
        {
            if (Directory.Exists(Path) || File.Exists(Path)) throw new IOException("File already exists");
            string parent = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(Path));
            if (!Directory.Exists(parent)) throw new DirectoryNotFoundException("Path not found");
            Directory.CreateDirectory(Path);
        }
    }
}
