/*
 * Plain data holder pairing a name with a float scale.
 */
namespace WoTTweakerPlus
{
    public class ScaleLimit
    {
        public string Name { get; set; }
        public float Scale { get; set; }
    }
}
