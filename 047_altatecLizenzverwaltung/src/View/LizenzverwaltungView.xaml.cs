/*
 * Code-behind for the license management control; it only loads its XAML content through
 * InitializeComponent and adds no logic of its own.
 */
using System.Windows;
using System.Windows.Controls;
using Microsoft.Win32;
using altatec.core;
using altatec.Options;

namespace altatec.Lizenzverwaltung.View
{
    /// <summary>
    /// Interaction logic for LicenzverwaltungView.xaml
    /// </summary>
    public partial class LizenverwaltungView : UserControl
    {
        public LizenverwaltungView()
        {
            InitializeComponent();
        }
    }
}
