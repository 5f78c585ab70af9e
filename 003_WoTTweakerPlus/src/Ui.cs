using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;

namespace WoTTweakerPlus
{
    internal static class Ui
    {
        public static MainWindow MWindow;

        private static bool _inProgress;

        /// <summary>
        /// Set while a tweak writes or removes its files; setting it applies TryEnable, so the check
        /// boxes stay disabled until the tweak's completion clears it.
        /// </summary>
        public static bool InProgress
        {
            get { return _inProgress; }
            set { _inProgress = value; TryEnable(); }
        }

        /// <summary>
        /// One flag for each tweak, set once its state has been read into its check box.
        /// </summary>
        public static readonly States ControlStates = new States();

        internal class States
        {
            public bool Intro, Birds, Explosions, TankHit, TankDestruction, Destructions, Objects, Exhaust, ShotEffects,
                WreckSmoke, LowDetails, TreeWind, Preload;
        }

        /// <summary>
        /// Enables the check boxes once every tweak's state is known and nothing is in progress.
        /// </summary>
        public static void TryEnable()
        {
            States s = ControlStates;
            MWindow.MainGrid.IsEnabled = !InProgress && s.Intro && s.Birds && s.Explosions && s.TankHit && s.TankDestruction &&
                                         s.Destructions && s.Objects && s.Exhaust && s.ShotEffects && s.WreckSmoke &&
                                         s.LowDetails && s.TreeWind && s.Preload;
        }

        /// <summary>
        /// Shows the error of a tweak's worker that threw; true then, and its Result must not be read.
        /// </summary>
        public static bool Failed(RunWorkerCompletedEventArgs e)
        {
            if (e.Error != null)
                MessageBox.Show(MWindow, e.Error.Message, MWindow.Title, MessageBoxButton.OK, MessageBoxImage.Error);
            return e.Error != null;
        }

        /// <summary>
        /// Shows a fading text beside checkBox telling the tweak's new state: true when its change is
        /// in place (an effect taken out, preload on). The text is App.xaml's string under the key
        /// name + "On" or name + "Off"; textOn and textOff name other keys. offset moves the text right.
        /// </summary>
        public static void CreateFader(string name, CheckBox checkBox, object state, string textOff = null, string textOn = null, int offset = 0)
        {
            TextFader fader = new TextFader
            {
                HorizontalAlignment = HorizontalAlignment.Left,
                VerticalAlignment = VerticalAlignment.Center,
                Margin = new Thickness(offset, 0, 0, 0),
                IsHitTestVisible = false
            };
            fader.MyFadingText.Text = (string)Application.Current.FindResource((bool)state ? textOn ?? name + "On" : textOff ?? name + "Off");
            Grid.SetRow(fader, Grid.GetRow(checkBox));
            Grid.SetColumn(fader, 1);
            MWindow.MainGrid.Children.Add(fader);
        }
    }
}
