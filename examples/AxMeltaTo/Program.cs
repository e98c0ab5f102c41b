// Hosts the AxSpellEditor wrapper on a form, as a program would. There is no COM here, so the
// spell-editor ActiveX control itself is never created: the wrapper stands on the form without it
// (its window cannot be made), keeps the Text given to it, and reports on every other member that
// the control is not created.
using System;
using System.ComponentModel;
using System.Windows.Forms;
using AxMeltaTo;

namespace AxMeltaToExample
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            using (Form form = new Form())
            {
                AxSpellEditor editor = new AxSpellEditor();
                ((ISupportInitialize)editor).BeginInit();
                editor.Dock = DockStyle.Fill;
                form.Text = "Spell editor";
                form.Controls.Add(editor);
                ((ISupportInitialize)editor).EndInit();
                editor.SpellingError += (s, e) => Console.WriteLine("spelling error: " + e.badWord);
                form.CreateControl();
                Console.WriteLine("AxSpellEditor on the form: " + form.Controls.Contains(editor) + ", window created: " + editor.IsHandleCreated);
                Try("editor window", () => Console.WriteLine(editor.Handle));

                editor.Text = "Teh quick brown fox";
                Console.WriteLine("Text kept by the wrapper: " + editor.Text);
                Try("AllowTabChar = true", () => editor.AllowTabChar = true);
                Try("TextRTF", () => Console.WriteLine(editor.TextRTF));
                Try("CheckSpellingNow()", () => editor.CheckSpellingNow());
                Try("get_ToolButtonVisible(\"Save\")", () => editor.get_ToolButtonVisible("Save"));
            }
        }

        static void Try(string what, Action action)
        {
            try
            {
                action();
                Console.WriteLine(what + ": done");
            }
            catch (Exception ex)
            {
                Console.WriteLine(what + ": " + ex.GetType().Name + " (" + ex.ToString().Split('\n')[0].Trim() + ")");
            }
        }
    }
}
