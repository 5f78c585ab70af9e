/*
 * Code-behind that only loads the control's XAML content through InitializeComponent.
 */
using System.Windows.Controls;
using System.Windows.Media.Animation;

namespace WoTTweakerPlus
{
    /// <summary>
    ///     Interaction logic for LoadingAnimation.xaml
    /// </summary>
    public partial class LoadingAnimation
    {
        public LoadingAnimation()
        {
            InitializeComponent();
        }
    }
}
