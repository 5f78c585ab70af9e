/*
 * Code-behind for a XAML control that removes itself from its parent once its animation completes.
 */
using System;

namespace WoTTweakerPlus
{
    /// <summary>
    /// Interaction logic for TextFader.xaml
    /// </summary>
    public partial class TextFader
    {
        public TextFader()
        {
            InitializeComponent();
        }

        private void Animation_OnCompleted(object sender, EventArgs e)
        {
            // A null Parent means it is already detached; a parent that isn't a Grid makes the
            // cast throw.
            if (Parent != null)
            {
                ((System.Windows.Controls.Grid)Parent).Children.Remove(this);
            }
        }
    }
}
