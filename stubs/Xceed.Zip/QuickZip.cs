// Stand-in for the outside Xceed.Zip component: the members the upgrade calls, handing on to the
// framework's zip classes. Licenser only keeps the key it is given.
using System.IO;
using System.IO.Compression;

namespace Xceed.Zip
{
    public static class Licenser
    {
        public static string LicenseKey { get; set; }
    }

    public static class QuickZip
    {
        /// <summary>Extracts the files of the archive that match the filter into the folder.</summary>
        public static void Unzip(string zipFileName, string destinationFolder, bool replaceExistingFiles, bool recurse, bool preservePaths, string filesToUnzip)
        {
            Directory.CreateDirectory(destinationFolder);
            using (ZipArchive archive = ZipFile.OpenRead(zipFileName))
            {
                foreach (ZipArchiveEntry entry in archive.Entries)
                {
                    if (entry.Name == "" || !Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(entry.Name, filesToUnzip, Microsoft.VisualBasic.CompareMethod.Text))
                        continue;
                    string target = Path.Combine(destinationFolder, preservePaths ? entry.FullName : entry.Name);
                    Directory.CreateDirectory(Path.GetDirectoryName(target));
                    entry.ExtractToFile(target, replaceExistingFiles);
                }
            }
        }
    }
}
