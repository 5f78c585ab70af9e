/*
 * Holds one resource's source path, file name, folder chain and byte size.
 */
namespace WoTTweakerPlus
{
    public class ResourceEntry
    {
        public string PathAbsolute { get; set; }
        public string Name { get; set; }
        public string[] Folders { get; set; }
        public long Size { get; set; }
    }
}
