// Stand-in for the outside library ActiveDatabaseSoftware.ExpressionEditor (shipped with ActiveQueryBuilder):
// SqlTextEditor, a multi-line text box for SQL, and ExpressionEditor, a component that edits one column
// expression of a QueryBuilder in a dialog with a text box. The colours of the syntax highlighting are kept
// as set; the text is shown in TextColor.
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ActiveDatabaseSoftware.ActiveQueryBuilder;

namespace ActiveDatabaseSoftware.ExpressionEditor
{
    public class SqlTextEditor : TextBox
    {
        public SqlTextEditor()
        {
            Multiline = true;
            AcceptsReturn = true;
            AcceptsTab = true;
            WordWrap = false;
            ScrollBars = ScrollBars.Both;
        }

        public QueryBuilder QueryBuilder { get; set; }
        public Color TextColor { get => ForeColor; set => ForeColor = value; }
        public Padding TextPadding { get => Padding; set => Padding = value; }
        public Color CommentColor { get; set; }
        public Color FunctionColor { get; set; }
        public Color GutterBackColor { get; set; }
        public Color GutterForeColor { get; set; }
        public Color GutterSeparatorColor { get; set; }
        public Color InactiveSelectionBackColor { get; set; }
        public Color KeywordColor { get; set; }
        public Color NumberColor { get; set; }
        public Color SelectionBackColor { get; set; }
        public Color SelectionTextColor { get; set; }
        public Color StringColor { get; set; }
    }

    public class ExpressionEditor : Component
    {
        public ExpressionEditor() { }
        public ExpressionEditor(IContainer container) { container?.Add(this); }

        public string Expression { get; set; } = "";
        public QueryBuilder QueryBuilder { get; set; }
        public PlainTextSQLBuilder SQLBuilder { get; set; }
        public UnionSubQuery ActiveUnionSubQuery { get; set; }
        public FormStartPosition StartPosition { get; set; } = FormStartPosition.CenterParent;
        public int Left { get; set; }
        public int Top { get; set; }
        public int Width { get; set; } = 600;
        public int Height { get; set; } = 400;
        public Font TextEditorFont { get; set; }
        public Color BackColor { get; set; } = SystemColors.Window;
        public Color TextColor { get; set; } = SystemColors.WindowText;
        public Color CommentColor { get; set; }
        public Color FunctionColor { get; set; }
        public Color InactiveSelectionBackColor { get; set; }
        public Color KeywordColor { get; set; }
        public Color NumberColor { get; set; }
        public Color SelectionBackColor { get; set; }
        public Color SelectionTextColor { get; set; }
        public Color StringColor { get; set; }

        /// <summary>Shows Expression in a dialog; on OK keeps the edited text in Expression and returns true.</summary>
        internal bool Edit(IWin32Window owner)
        {
            using (var form = new Form { Text = "Expression", StartPosition = StartPosition, Left = Left, Top = Top, Width = Width, Height = Height })
            {
                var box = new TextBox { Multiline = true, AcceptsReturn = true, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill,
                                        Text = Expression, BackColor = BackColor, ForeColor = TextColor };
                if (TextEditorFont != null) box.Font = TextEditorFont;
                var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 34 };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
                buttons.Controls.AddRange(new Control[] { cancel, ok });
                form.Controls.Add(box);
                form.Controls.Add(buttons);
                form.AcceptButton = ok;
                form.CancelButton = cancel;
                if (form.ShowDialog(owner) != DialogResult.OK) return false;
                Expression = box.Text;
                return true;
            }
        }
    }
}
