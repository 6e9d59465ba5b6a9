// Part of the System.Data.SqlClient stand-in (SQL Server client replaced by MySqlConnector on MariaDB):
// rewrites the T-SQL that the module and its adapters write into MariaDB SQL, only as far as that SQL needs.
using System.Collections.Generic;
using System.Text;
using System.Text.RegularExpressions;

namespace System.Data.SqlClient
{
    internal static class TSql
    {
        private static readonly Regex mTop = new Regex(
            @"\bSELECT(\s+DISTINCT)?\s+TOP\s*(?:\(\s*([^()]+?)\s*\)|(\d+|@\w+))", RegexOptions.IgnoreCase);

        /// <summary>
        /// [name] to `name`, the dbo schema dropped, SCOPE_IDENTITY()/@@IDENTITY to LAST_INSERT_ID(), GETDATE() to
        /// NOW(), ISNULL( to IFNULL(, SELECT TOP n / TOP (n) / TOP (@p) to a LIMIT at the end of that SELECT.
        /// String literals are left as they are.
        /// </summary>
        public static string ToMariaDb(string sql)
        {
            if (string.IsNullOrEmpty(sql))
                return sql;
            List<string> literals = new List<string>();
            string code = Regex.Replace(sql, @"'(?:[^']|'')*'", delegate (Match m)
            {
                literals.Add(m.Value);
                return "\u0001" + (literals.Count - 1) + "\u0002";
            });
            code = Regex.Replace(code, @"\[([^\]\u0001]*)\]", "`$1`");
            code = Regex.Replace(code, @"(?<![\w`.])(?:`dbo`|dbo)\.", "", RegexOptions.IgnoreCase);
            code = Regex.Replace(code, @"\bSCOPE_IDENTITY\s*\(\s*\)|@@IDENTITY\b", "LAST_INSERT_ID()", RegexOptions.IgnoreCase);
            code = Regex.Replace(code, @"\bGETDATE\s*\(\s*\)", "NOW()", RegexOptions.IgnoreCase);
            code = Regex.Replace(code, @"\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase);
            code = MoveTop(code);
            return Regex.Replace(code, "\u0001(\\d+)\u0002", m => literals[int.Parse(m.Groups[1].Value)]);
        }

        private static string MoveTop(string code)
        {
            Match m;
            while ((m = mTop.Match(code)).Success)
            {
                string limit = m.Groups[2].Success ? m.Groups[2].Value : m.Groups[3].Value;
                int end = m.Index + m.Length;
                int depth = 0;
                for (; end < code.Length; end++)
                {
                    char c = code[end];
                    if (c == '(')
                        depth++;
                    else if (c == ')' && depth-- == 0)
                        break;
                    else if (c == ';' && depth == 0)
                        break;
                }
                int tail = end;
                while (tail > m.Index + m.Length && char.IsWhiteSpace(code[tail - 1]))
                    tail--;
                StringBuilder sb = new StringBuilder();
                sb.Append(code, 0, m.Index).Append("SELECT").Append(m.Groups[1].Value);
                sb.Append(code, m.Index + m.Length, tail - (m.Index + m.Length));
                sb.Append(" LIMIT ").Append(limit);
                sb.Append(code, tail, code.Length - tail);
                code = sb.ToString();
            }
            return code;
        }
    }
}
