/*
 * A spell-check window for text kept in the per-user Visual Basic settings store. The text is
 * loaded after the window renders, and the first spelling error after the caret is selected with
 * its suggestions. The user can replace one or all occurrences, add a word to the lasting
 * dictionary.lex, or ignore it through dictionaryTEMP.lex. Only Weiter sets commitChanges, and
 * Closing checks that flag to write the edited text back under the same key. Closed deletes the
 * ignore file whatever the flag is.
 */
namespace RenleFen
{
    using RenleFen.My;
    using RenleFen.My.Resources;
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.IO;
    using System.Runtime.CompilerServices;
    using System.Runtime.Versioning;
    using System.Windows;
    using System.Windows.Documents;
    using System.Windows.Input;
    using System.Windows.Markup;

    public partial class MainWindow : Window
    {
        /// <summary>
        /// Set only by Weiter. It decides whether the text is saved on close, so F3, Abbruch and
        /// the title bar all discard edits.
        /// </summary>
        private bool commitChanges;

        public MainWindow()
        {
            this.commitChanges = false;
            this.InitializeComponent();
        }

        private void SpellCheckWindow_ContentRendered(object sender, EventArgs e)
        {
            // If the key is missing, the fourth argument is returned.
            string text = Interaction.GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "ABCRechtschreibung", "Herts");
            this.txtSpelling.Text = text;
            this.ZeigeNaechstenFehler();
        }

        private void SpellCheckWindow_KeyDown(object sender, KeyEventArgs e)
        {
            KeyEventArgs args = e;
            // F3 closes without saving. F4 goes through Weiter, so the text is saved.
            if (args.Key == Key.F3)
            {
                base.Close();
            }
            else if (args.Key == Key.F4)
            {
                this.Weiter();
            }
        }

        private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (this.commitChanges)
            {
                // Writes to the same section and key that ContentRendered read, so the corrected
                // text is what is loaded next time.
                Interaction.SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "ABCRechtschreibung", this.txtSpelling.Text);
            }
        }

        private void Window_Closed(object sender, EventArgs e)
        {
            if (this.commitChanges)
            {
                this.txtSpelling.SpellCheck.CustomDictionaries.Clear();
            }
            // Runs on every close, so ignored words last only for this window's session.
            File.Delete(AppDomain.CurrentDomain.BaseDirectory + "dictionaryTEMP.lex");
        }

        private void ZeigeNaechstenFehler()
        {
            this.txtSpelling.Focus();
            // The search starts at the caret. When no error follows it, the selection and list are
            // left unchanged.
            int firstIndex = this.txtSpelling.GetNextSpellingErrorCharacterIndex(this.txtSpelling.CaretIndex, LogicalDirection.Forward);
            if (firstIndex >= 0)
            {
                int spellingErrorLength = this.txtSpelling.GetSpellingErrorLength(firstIndex);
                // The caret has not moved, so this gives the same index as firstIndex.
                this.txtSpelling.Select(this.txtSpelling.GetNextSpellingErrorCharacterIndex(this.txtSpelling.CaretIndex, LogicalDirection.Forward), spellingErrorLength);
                this.ListviewFehlerliste.ItemsSource = this.txtSpelling.GetSpellingError(firstIndex).Suggestions;
                // Preselects the first suggestion, so OK and replace-all act without a click in
                // the list.
                this.ListviewFehlerliste.SelectedIndex = 0;
            }
        }

        private void LoadDictionary()
        {
            if (!File.Exists(AppDomain.CurrentDomain.BaseDirectory + "dictionary.lex"))
            {
                // Creates the file empty when it is missing.
                My.MyWpfExtension.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory + "dictionary.lex", "", true);
            }
            // Append mode with empty text creates the file if needed and keeps any words already
            // ignored.
            My.MyWpfExtension.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory + "dictionaryTEMP.lex", "", true);
            this.txtSpelling.SpellCheck.CustomDictionaries.Add(new Uri(AppDomain.CurrentDomain.BaseDirectory + "dictionary.lex"));
            // Words listed in either file are no longer flagged.
            this.txtSpelling.SpellCheck.CustomDictionaries.Add(new Uri(AppDomain.CurrentDomain.BaseDirectory + "dictionaryTEMP.lex"));
        }

        private void Weiter()
        {
            // Must be set before Close, because Closing reads it.
            this.commitChanges = true;
            base.Close();
        }

        private void btnBib_Click(object sender, RoutedEventArgs e)
        {
            if (MessageBox.Show("Möchten Sie das Wort \"" + this.txtSpelling.SelectedText.Trim() + "\" ins Wörterbuch eintragen?", "Wörterbuch", System.Windows.MessageBoxButton.YesNo) == MessageBoxResult.Yes)
            {
                // Clearing first lets LoadDictionary register each file exactly once after the
                // word is appended.
                this.txtSpelling.SpellCheck.CustomDictionaries.Clear();
                // The leading CRLF puts the word on its own line. A selection of " Haus " is
                // stored as "Haus".
                My.MyWpfExtension.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory + "dictionary.lex", "\r\n" + this.txtSpelling.SelectedText.Trim(), true);
                this.LoadDictionary();
            }
        }

        private void btnAlleErsetzen_Click(object sender, RoutedEventArgs e)
        {
            if (this.ListviewFehlerliste.SelectedValue != null && this.txtSpelling.SelectedText.Length > 0)
            {
                // Replaces every occurrence anywhere in the text, including inside longer words.
                // With selection "teh" and suggestion "the", "teh tehx" becomes "the thex".
                this.txtSpelling.Text = this.txtSpelling.Text.Replace(this.txtSpelling.SelectedText, Conversions.ToString(this.ListviewFehlerliste.SelectedValue));
                this.ZeigeNaechstenFehler();
            }
        }

        private void btnWeiter_Click(object sender, RoutedEventArgs e)
        {
            this.Weiter();
        }

        private void btnAbbruch_Click(object sender, RoutedEventArgs e)
        {
            base.Close();
        }

        private void ListviewFehlerliste_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            if (this.txtSpelling.SelectedText.Length > 0)
            {
                // Replaces only the selected occurrence and does not move on to the next error.
                this.txtSpelling.SelectedText = Conversions.ToString(this.ListviewFehlerliste.SelectedValue);
            }
            this.ListviewFehlerliste.ItemsSource = null;
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            this.txtSpelling.SelectedText = Conversions.ToString(this.ListviewFehlerliste.SelectedValue);
            this.ListviewFehlerliste.ItemsSource = null;
            // Moves on to the next error after the replaced word.
            this.ZeigeNaechstenFehler();
        }

        private void cboLang_Loaded(object sender, RoutedEventArgs e)
        {
            this.cboLang.ItemsSource = new string[] { "Deutsch", "Englisch" };
            // Index 0 raises SelectionChanged, so the text box starts with German spell checking.
            this.cboLang.SelectedIndex = 0;
        }

        private void cboLang_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            if (Operators.ConditionalCompareObjectEqual(this.cboLang.SelectedValue, "Deutsch", false))
            {
                // The text box's Language selects which built-in spelling dictionary is used.
                this.txtSpelling.Language = XmlLanguage.GetLanguage("de");
            }
            else if (Operators.ConditionalCompareObjectEqual(this.cboLang.SelectedValue, "Englisch", false))
            {
                this.txtSpelling.Language = XmlLanguage.GetLanguage("en-GB");
            }
        }

        private void txtSpelling_Loaded(object sender, RoutedEventArgs e)
        {
            // Registers the dictionaries when the text box loads, before ContentRendered looks for
            // the first error.
            this.LoadDictionary();
        }

        private void txtSpelling_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            this.ZeigeNaechstenFehler();
        }

        private void btnIgno_Click(object sender, RoutedEventArgs e)
        {
            // Unlike btnBib, this does not clear the list first, so each ignore adds both URIs
            // again.
            My.MyWpfExtension.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory + "dictionaryTEMP.lex", "\r\n" + this.txtSpelling.SelectedText.Trim(), true);
            this.LoadDictionary();
        }
    }
}
