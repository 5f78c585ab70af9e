/*
 * Plain pair of caption and message text fields with no behaviour.
 */
namespace WoTTweakerPlus
{
    public class ValidationResult
    {
        public string Caption;
        public string Message;
    }
}
