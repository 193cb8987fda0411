/*
 * Code-behind for the main WPF window; the constructor only builds the layout declared in XAML
 * through InitializeComponent.
 */
using it.dratefen.logimporter.csv.Drivers;
using it.dratefen.logimporter.csv.Models;
using Newtonsoft.Json;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;

namespace it.dratefen.logimporter.csv
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window
    {
        public MainWindow()
        {
            InitializeComponent();            
        }
    }
}
