// Stand-in for the outside library RichTextBoxLinks: RichTextBoxEx, a RichTextBox whose text can hold links.
// A link is the word "text#target" (target with "%" and spaces written %25 and %20, so that the link stays one
// word), shown underlined in the link colour. It is plain text, so it lives through the RTF that the program
// saves and loads again; a click on such a word raises LinkClicked with "text#target" (target as given).
// RTF from elsewhere that hides the "#target" part (\v #target\v0) is read with that part written the same way.
using System;
using System.Drawing;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace RichTextBoxLinks
{
    public class RichTextBoxEx : RichTextBox
    {
        static readonly Color LinkColor = Color.FromArgb(0, 102, 204);

        /// <summary>The document as RTF; a hidden "#target" after a link's text is made part of the visible link.</summary>
        public new string Rtf
        {
            get => base.Rtf;
            set => base.Rtf = value == null ? null
                : Regex.Replace(value, @"\\v\s?#(?<t>[^\\{}]*)\\v0 ?", m => "#" + Encode(m.Groups["t"].Value));
        }

        /// <summary>Puts the link "text#hyperlink" and a plain space in place of the selection; the caret ends after them.</summary>
        public void InsertLink(string text, string hyperlink)
        {
            string link = Encode(text) + "#" + Encode(hyperlink);
            int start = SelectionStart;
            var c = LinkColor;
            SelectedRtf = @"{\rtf1\ansi{\colortbl;\red" + c.R + @"\green" + c.G + @"\blue" + c.B + @";}\cf1\ul " +
                          RtfText(link) + @"\cf0\ulnone  }";
            Select(start + link.Length + 1, 0);
        }

        protected override void OnMouseUp(MouseEventArgs mevent)
        {
            base.OnMouseUp(mevent);
            if (mevent.Button != MouseButtons.Left || SelectionLength > 0 || TextLength == 0) return;
            string text = Text;
            int at = GetCharIndexFromPosition(mevent.Location);
            if (at < 0 || at >= text.Length || char.IsWhiteSpace(text[at])) return;
            int start = at, end = at + 1;
            while (start > 0 && !char.IsWhiteSpace(text[start - 1])) start--;
            while (end < text.Length && !char.IsWhiteSpace(text[end])) end++;
            string word = text.Substring(start, end - start);
            int hash = word.IndexOf('#');
            if (hash > 0 && hash < word.Length - 1) OnLinkClicked(new LinkClickedEventArgs(Decode(word)));
        }

        static string Encode(string s) => s.Replace("%", "%25").Replace(" ", "%20");
        static string Decode(string s) => s.Replace("%20", " ").Replace("%25", "%");

        static string RtfText(string s)
        {
            var sb = new StringBuilder();
            foreach (char ch in s)
            {
                if (ch == '\\' || ch == '{' || ch == '}') sb.Append('\\').Append(ch);
                else if (ch > 127) sb.Append(@"\u").Append((short)ch).Append('?');
                else sb.Append(ch);
            }
            return sb.ToString();
        }
    }
}
