/*
 * Sizes the main window by which view is active: while the element LV is visible, the window gets
 * the larger minimums of the management view, otherwise the smaller ones of the license key view.
 * Window_Loaded makes this choice once at startup, and LV_IsVisibleChanged repeats it whenever
 * LV's visibility changes; both go through ChangeView.
 */
using System.Windows;
using System.Windows.Controls;

namespace altatec.Lizenzverwaltung
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window
    {
        private enum Sicht {Lizensverwaltung, Lizensschlüsselfenster }


        public MainWindow()
        {
            InitializeComponent();
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            if (this.LV.Visibility == Visibility.Visible)
            {
                this.ChangeView(Sicht.Lizensverwaltung);

                // workaround because maximize state is not working in Windows.Load Event
                WindowState = WindowState.Maximized;
            }
            else
            {
                // The explicit 720×560 size set below equals the minimum that ChangeView sets for
                // this view.
                this.ChangeView(Sicht.Lizensschlüsselfenster);

                // die Höhe muss auf die minimale Höhe des CL-UserControl gesetzt werden
                // minimale Höhe des CL-UserControl
                this.Height = 560;
                this.Width = 720;
            }
        }

        private void ChangeView(Sicht view)
        {
            switch (view)
            {
                case Sicht.Lizensverwaltung:

                    // Both cases remove any maximum size and maximize the window, so they differ
                    // only in the minimum size: 1000×400 here versus 720×560 below.
                    this.MinWidth = 1000;
                    this.MinHeight = 400;
                    MaxWidth = double.PositiveInfinity;
                    MaxHeight = double.PositiveInfinity;
                    WindowState = WindowState.Maximized;
                
                    break;
                case Sicht.Lizensschlüsselfenster:

                    this.MinWidth = 720;
                    this.MinHeight = 560;
                    MaxWidth = double.PositiveInfinity;
                    MaxHeight = double.PositiveInfinity;
                    WindowState = WindowState.Maximized;
                    
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// The event is raised on IsVisible changes, but the branch tests LV.Visibility, so the
        /// chosen view follows LV's own Visibility setting.
        /// </summary>
        private void LV_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            if (this.LV.Visibility == Visibility.Visible)
            {
                this.ChangeView(Sicht.Lizensverwaltung);
            }
            else
            {
                this.ChangeView(Sicht.Lizensschlüsselfenster);
            }
        }

    }
}
