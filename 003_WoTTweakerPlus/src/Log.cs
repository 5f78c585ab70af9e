/*
 * Appends the given text, with no added newline, to log.txt in Textures.TempFolder, holding a lock
 * on the App type during each write.
 */
using System.IO;

namespace WoTTweakerPlus
{
    public static class Log
    {
        public static void Write(string data)
        {
            lock (typeof(App)) File.AppendAllText(Textures.TempFolder + @"\log.txt", data);
        }
    }
}
