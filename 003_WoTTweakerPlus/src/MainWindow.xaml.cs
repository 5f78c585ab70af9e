/*
 * Connects the window's check boxes to the tweak classes. On load, each tweak is asked for its
 * state, and each box's click passes its new checked state to that tweak's SetState. The
 * constructor stores the window in Ui.MWindow, through which Ui.TryEnable and Ui.CreateFader reach
 * the grid, so it must be set before any tweak reports back.
 */
using System.Windows;

namespace WoTTweakerPlus
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml: a check box for each tweak, checked when its effect is
    /// shown (for Preload, when preload is on).
    /// </summary>
    public partial class MainWindow
    {
        public MainWindow()
        {
            InitializeComponent();
            // This is set after InitializeComponent so that MainGrid exists when Ui reads it; the
            // Loaded event fires later.
            Ui.MWindow = this;
        }

        /// <summary>
        /// Reads every tweak's state; the check boxes are enabled once all are known.
        /// </summary>
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            // Ui.TryEnable enables the grid only when all thirteen ControlStates flags are set and
            // nothing is in progress. The order of these calls therefore does not decide when the
            // boxes become usable, and a flag that stays false leaves every box disabled.
            Intro.GetState();
            Birds.GetState();
            Explosions.GetState();
            TankHit.GetState();
            TankDestruction.GetState();
            Destructions.GetState();
            Objects.GetState();
            Exhaust.GetState();
            ShotEffects.GetState();
            WreckSmoke.GetState();
            LowDetails.GetState();
            TreeWind.GetState();
            Preload.GetState();
        }

        private void ChkIntro_Click(object sender, RoutedEventArgs e)
        {
            // A check box toggles before Click is raised, so IsChecked already holds the state the
            // user asked for.
            Intro.SetState(ChkIntro.IsChecked.Value);
        }

        private void ChkBirds_Click(object sender, RoutedEventArgs e)
        {
            Birds.SetState(ChkBirds.IsChecked.Value);
        }

        private void ChkExplosions_Click(object sender, RoutedEventArgs e)
        {
            Explosions.SetState(ChkExplosions.IsChecked.Value);
        }

        private void ChkTankHit_Click(object sender, RoutedEventArgs e)
        {
            TankHit.SetState(ChkTankHit.IsChecked.Value);
        }

        private void ChkTankDestruction_Click(object sender, RoutedEventArgs e)
        {
            TankDestruction.SetState(ChkTankDestruction.IsChecked.Value);
        }

        private void ChkDestructions_Click(object sender, RoutedEventArgs e)
        {
            Destructions.SetState(ChkDestructions.IsChecked.Value);
        }

        private void ChkObjects_Click(object sender, RoutedEventArgs e)
        {
            Objects.SetState(ChkObjects.IsChecked.Value);
        }

        private void ChkExhaust_Click(object sender, RoutedEventArgs e)
        {
            Exhaust.SetState(ChkExhaust.IsChecked.Value);
        }

        private void ChkShotEffects_Click(object sender, RoutedEventArgs e)
        {
            ShotEffects.SetState(ChkShotEffects.IsChecked.Value);
        }

        private void ChkWreckSmoke_Click(object sender, RoutedEventArgs e)
        {
            WreckSmoke.SetState(ChkWreckSmoke.IsChecked.Value);
        }

        private void ChkLowDetails_Click(object sender, RoutedEventArgs e)
        {
            LowDetails.SetState(ChkLowDetails.IsChecked.Value);
        }

        private void ChkTreeWind_Click(object sender, RoutedEventArgs e)
        {
            TreeWind.SetState(ChkTreeWind.IsChecked.Value);
        }

        private void ChkPreload_Click(object sender, RoutedEventArgs e)
        {
            Preload.SetState(ChkPreload.IsChecked.Value);
        }
    }
}
