// Stand-in for Lorlalia.Util.HtmlToPlaintext of the absent host libraries: turns stored HTML texts into plain
// text.
using System.Net;
using System.Text.RegularExpressions;

namespace Lorlalia.Util
{
    public class HtmlToPlaintext
    {
        /// <summary>
        /// Drops head, style and script parts and all tags, makes line breaks of br, p, div, li and tr ends,
        /// decodes the entities and collapses the blank runs.
        /// </summary>
        public string MakePlaintext(string html)
        {
            if (string.IsNullOrEmpty(html))
                return html;
            string text = Regex.Replace(html, @"<(head|style|script)[^>]*>.*?</\1\s*>", "", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            text = Regex.Replace(text, @"[\r\n]+", " ");
            text = Regex.Replace(text, @"<br\s*/?>|</(p|div|li|tr|h[1-6])\s*>", "\n", RegexOptions.IgnoreCase);
            text = Regex.Replace(text, @"<[^>]*>", "");
            text = WebUtility.HtmlDecode(text);
            text = Regex.Replace(text, @"[ \t\u00a0]+", " ");
            text = Regex.Replace(text, @" *\n *", "\n");
            text = Regex.Replace(text, @"\n{3,}", "\n\n");
            return text.Trim().Replace("\n", System.Environment.NewLine);
        }
    }
}
