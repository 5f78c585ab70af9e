/*
 * Pairs a SharpZipLib ZipEntry with a ZipFile in one object.
 */
using ICSharpCode.SharpZipLib.Zip;

namespace WoTTweakerPlus
{
    public class TaskInfo
    {
        public ZipEntry Entry { get; set; }

        public ZipFile File { get; set; }
    }
}
