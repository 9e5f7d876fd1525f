// Stands in for Telerik UI for WPF (RadWindow and its Alert/Confirm/Prompt dialogs), which is not served here.
// RadWindow is a WPF Window; the predefined dialogs are small modal WPF windows.
using System;
using System.Windows;
using System.Windows.Controls;

namespace Telerik.Windows.Controls
{
    public class WindowClosedEventArgs : EventArgs
    {
        public bool? DialogResult { get; set; }
        public string PromptResult { get; set; }
    }

    public class DialogParameters
    {
        public object Content { get; set; }
        public object Header { get; set; }
        public string DefaultPromptResultValue { get; set; }
        public object OkButtonContent { get; set; }
        public object CancelButtonContent { get; set; }
        public ContentControl Owner { get; set; }
        public EventHandler<WindowClosedEventArgs> Closed { get; set; }
    }

    public class RadWindow : Window
    {
        public object Header { get => Title; set => Title = Convert.ToString(value); }

        public static void Prompt(object content, EventHandler<WindowClosedEventArgs> closed) => Prompt(new DialogParameters { Content = content, Closed = closed });
        public static void Prompt(DialogParameters parameters) => ShowPredefined(parameters, true, true);

        private static void ShowPredefined(DialogParameters parameters, bool withCancel, bool withPrompt)
        {
            var window = new RadWindow
            {
                Header = parameters.Header ?? "",
                SizeToContent = SizeToContent.WidthAndHeight,
                WindowStartupLocation = WindowStartupLocation.CenterOwner,
                ResizeMode = ResizeMode.NoResize,
                ShowInTaskbar = false,
            };
            if (parameters.Owner is Window owner) window.Owner = owner;
            else if (Application.Current?.MainWindow != null && Application.Current.MainWindow.IsVisible) window.Owner = Application.Current.MainWindow;

            var panel = new StackPanel { Margin = new Thickness(12), MinWidth = 250 };
            panel.Children.Add(parameters.Content as UIElement ?? new TextBlock { Text = Convert.ToString(parameters.Content), TextWrapping = TextWrapping.Wrap, MaxWidth = 400 });
            var input = new TextBox { Text = parameters.DefaultPromptResultValue ?? "", Margin = new Thickness(0, 8, 0, 0) };
            if (withPrompt) panel.Children.Add(input);
            var buttons = new StackPanel { Orientation = Orientation.Horizontal, HorizontalAlignment = HorizontalAlignment.Right, Margin = new Thickness(0, 12, 0, 0) };
            var ok = new Button { Content = parameters.OkButtonContent ?? "OK", MinWidth = 70, IsDefault = true, Margin = new Thickness(4, 0, 0, 0) };
            ok.Click += (s, e) => window.DialogResult = true;
            buttons.Children.Add(ok);
            if (withCancel)
            {
                var cancel = new Button { Content = parameters.CancelButtonContent ?? "Cancel", MinWidth = 70, IsCancel = true, Margin = new Thickness(4, 0, 0, 0) };
                buttons.Children.Add(cancel);
            }
            panel.Children.Add(buttons);
            window.Content = panel;
            window.Loaded += (s, e) => { if (withPrompt) input.Focus(); else ok.Focus(); };

            var result = window.ShowDialog();
            parameters.Closed?.Invoke(window, new WindowClosedEventArgs
            {
                DialogResult = result,
                PromptResult = withPrompt && result == true ? input.Text : null,
            });
        }
    }
}
