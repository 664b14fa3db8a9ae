/*
 * Handles two kinds of template text. Bracketed function calls such as "[SUM(a,b)]" are matched by
 * a regular expression into a function name and arguments, and member chains such as Items.Count
 * or Format("x", 2).Length are evaluated against an object by reflection. A FunctionParser
 * instance holds one anchored match, which FromTemplate and FromField create, and exposes the
 * name, arguments and Success from it. EvaluateChain is static and separate: it reads each leading
 * word as a property or, before parentheses, as a method called with literal arguments, then
 * recurses on the rest with the result.
 */
using System;
using System.Globalization;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using WellaBex.Excel.Properties;

namespace WellaBex.Excel.Reporting
{
    internal class FunctionParser
    {
        private readonly Match match;
        public string Formula { get; private set; }
        /// <summary>
        /// Each argument is "*" or words separated by whitespace, with commas between them.
        /// "[COUNT(*)]" gives COUNT with one argument "*", and "[F(a b,c)]" gives "a b" and "c". A
        /// space right after a comma makes the whole match fail, because an argument must start
        /// with a word character or "*".
        /// </summary>
        private string FuncMatchRegularExpression = @"(?<func>\w+)\((((?<arg>(\*|\w+(\s+\w+)*))[,]?)+)\)";

        private FunctionParser(string value)
        {
            // Anchored at both ends, so the whole text must be one bracketed call. Formula is set
            // even when the match fails, with every leading and trailing bracket trimmed.
            match = Regex.Match(value, "^\\[" + FuncMatchRegularExpression + "\\]$");
            Formula = value.Trim('[', ']');
        }

        private static object GetProperty(object obj, string propName)
        {
            return obj.GetType().InvokeMember(propName, BindingFlags.GetProperty, Type.DefaultBinder, obj, null, CultureInfo.InvariantCulture);
        }

        private static object RunMethod(object obj, string method, object[] args)
        {
            // The default binder chooses among overloads by the runtime types of the parsed
            // literals, so an argument typed int or double can select different overloads.
            return obj.GetType().InvokeMember(method, BindingFlags.InvokeMethod, Type.DefaultBinder, obj, args, CultureInfo.InvariantCulture);
        }

        private static object EvaluateStringLiteral(string value)
        {
            if (string.IsNullOrEmpty(value))
                return null;
            // Quoted text loses its outer quotes, and doubled quotes collapse: "a""b" becomes a"b.
            if (value[0] == '"' && value[value.Length - 1] == '"')
                return value.Substring(1, value.Length - 2).Replace("\"\"", "\"");
            bool b;
            if (bool.TryParse(value, out b))
                return b;
            int i;
            if (int.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, out i))
                return i;
            double d;
            if (double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, out d))
                return d;
            DateTime dt;
            // Literals are tried in a fixed order: quoted text, bool, int, double, then
            // invariant date, and the first that parses decides the type.
            if (DateTime.TryParse(value, CultureInfo.InvariantCulture, DateTimeStyles.NoCurrentDateDefault, out dt))
                return dt;

            // Any text that none of the literal forms accept throws here. This includes a bare
            // unquoted word, because arguments cannot be nested chains.
            throw new InvalidOperationException(string.Format(CultureInfo.CurrentCulture, Resources.UnableToParse, value));
        }

        public static object EvaluateChain(object currentObject, string template)
        {
            // An empty template returns the object itself. A null object anywhere in the chain
            // ends the evaluation with null.
            if (string.IsNullOrEmpty(template))
                return currentObject;
            if (currentObject == null)
                return null;
            if (Regex.IsMatch(template, @"^\w+$"))
                return GetProperty(currentObject, template);
            // Example, Items.Count: m matches "Items", the next character is '.', the property is
            // read, and the recursion then evaluates "Count".
            Match m = Regex.Match(template, @"^\w+");
            if (!m.Success)
                throw new ArgumentException("function not recognized");

            int i = m.Length + m.Index;
            // The index is in range because a template made of a single word has already returned
            // above.
            char ch = template[i];
            object result;
            switch (ch)
            {
                default:
                    throw new NotSupportedException(string.Format(CultureInfo.CurrentCulture, Resources.UnknownSymbolWhileParsing, ch, template));
                case '.':
                    result = GetProperty(currentObject, m.Value);
                    break;
                case '(':
                    // let's parse parameters
                    var parameters = new System.Collections.Generic.List<object>();
                    var sb = new StringBuilder();
                    int j;
                    // Whitespace outside quotes is dropped, so 1 2 becomes 12. Quoted text is
                    // copied whole, quotes included, for EvaluateStringLiteral. A ')' outside
                    // quotes always ends the list, so parentheses cannot nest.
                    for (j = i + 1; ; j++)
                    {
                        var character = template[j];
                        if (char.IsWhiteSpace(character))
                            continue;
                        if (character == '"')
                        {
                            int matchId = template.IndexOf(character, j + 1);
                            // A missing closing quote gives -1, which fails this test.
                            if (matchId <= j)
                                throw new InvalidOperationException("Unbalanced quotation mark");
                            sb.Append(template.Substring(j, matchId - j + 1));
                            j = matchId;
                            continue;
                        }
                        if (character == ',')
                        {
                            parameters.Add(EvaluateStringLiteral(sb.ToString()));
                            sb = new StringBuilder();
                            continue;
                        }
                        if (character == ')')
                        {
                            // "F()" passes no arguments, while an empty slot before a comma, as in
                            // "F(,1)", passes null.
                            if (sb.Length > 0)
                                parameters.Add(EvaluateStringLiteral(sb.ToString()));
                            break;
                        }
                        sb.Append(character);
                    }
                    // i moves onto a '.' that follows ')', so the recursive call starts after the
                    // dot.
                    i = (j + 1 < template.Length && template[j + 1] == '.') ? j + 1 : j;
                    result = RunMethod(currentObject, m.Value, parameters.ToArray());
                    break;
            }
            if (i + 1 < template.Length)
                return EvaluateChain(result, template.Substring(i + 1));
            return result;
        }

        /// <summary>
        /// When the match fails, FunctionName is empty and ArgumentCount is zero.
        /// </summary>
        public bool Success { get { return match.Success; } }

        public static FunctionParser FromTemplate(string value)
        {
            if (value == null)
                throw new ArgumentNullException("value");
            return new FunctionParser(value);
        }

        public static FunctionParser FromField(string value)
        {
            if (value == null)
                throw new ArgumentNullException("value");
            // Rejects text that starts with '[' or ends with ']', then wraps it, so "SUM(a)" is
            // parsed as "[SUM(a)]".
            if (value.StartsWith("[", StringComparison.Ordinal) || value.EndsWith("]", StringComparison.Ordinal))
                throw new ArgumentException("value must NOT be enclosed in []");
            return new FunctionParser("[" + value + "]");
        }

        public string FunctionName
        {
            get { return match.Groups["func"].Value; }
        }

        public int ArgumentCount
        {
            get { return match.Groups["arg"].Captures.Count; }
        }

        /// <summary>
        /// idx runs from 0 to ArgumentCount - 1, in the order the arguments were written.
        /// </summary>
        public string GetArgument(int idx)
        {
            return match.Groups["arg"].Captures[idx].Value;
        }

        /// <summary>
        /// Builds the exception without throwing it. It carries Formula and FunctionName both in
        /// its message and in its properties.
        /// </summary>
        public FormulaException UnknownFunctionException()
        {
            var ret = new FormulaException(string.Format(CultureInfo.CurrentCulture, Resources.UnknownFunctionName, Formula, FunctionName));
            ret.Formula = Formula;
            ret.FunctionName = FunctionName;
            return ret;
        }
    }
}
