using System.IO;

namespace WoTTweakerPlus
{
    /// <summary>
    /// The game folder that every tweak works in: the folder the program is started from. It is
    /// set when Folder is first touched, before any tweak's field initialisers read it.
    /// </summary>
    internal static class Folder
    {
        public static readonly string CurrentFolder = Directory.GetCurrentDirectory();
    }
}
