/*
 * Wraps WPF MessageBox under one caption: YesNoDialog returns true only when the user picks Yes,
 * while InfoDialog and ErrorDialog show an OK box with an information or error icon.
 */
using System.Windows;

namespace it.dratefen.utility
{
    public static class HelperDialog
    {
        public static bool YesNoDialog(string message)
        {
            return MessageBox.Show(message, "Log Importer", MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes;
        }

        public static void InfoDialog(string message)
        {
            MessageBox.Show(message, "Log Importer", MessageBoxButton.OK, MessageBoxImage.Information);
        }

        public static void ErrorDialog(string message)
        {
            MessageBox.Show(message, "Log Importer", MessageBoxButton.OK, MessageBoxImage.Error);
        }
    }
}
