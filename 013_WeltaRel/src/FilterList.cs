/*
 * Holds an ordered list of filter rules, loads it from an XML document whose root has FilterRule
 * child elements, and writes it back as a FilterList element. Each FilterRule pairs a data name
 * and column with a rule kind and a value. IsMatch tests one string against a rule, either
 * directly for the blank and numeric kinds or through a regex built from the RegEx property and
 * cached in oRegEx. A pattern that fails to compile, in Validate or on first match, turns the rule
 * into RegExError. Rule kinds round-trip through XML by enum name.
 */
using System.Collections.Generic;
using Microsoft.VisualBasic;
using System;
using System.Xml;
using System.Xml.XPath;

namespace WeltaRel
{
    public class FilterList
    {
        public FilterList()
        {
            _FilterList = new List<FilterRule>();
        }

        /// <summary>
        /// Rules are the document element's direct FilterRule children, added in document order. A
        /// rule whose RuleType is missing or unknown makes the FilterRule constructor throw, so the
        /// whole load fails.
        /// </summary>
        public FilterList(XmlDocument doc)
        {
            _FilterList = new List<FilterRule>();
            XmlNodeList rules;
            rules = doc.DocumentElement.SelectNodes("FilterRule");

            foreach (XmlElement rule in rules)
            {
                Add(new FilterRule(rule));
            }
        }

        public static FilterList LoadFile(string filename)
        {
            XmlDocument me = new XmlDocument();
            me.Load(filename);
            return new FilterList(me);
        }

        /// <summary>
        /// Output is the bare element with a leading space and no XML declaration. Rules are
        /// appended in list order, so reading the text back through the XmlDocument constructor
        /// restores that order.
        /// </summary>
        public string ToXML()
        {
            string xml;
            // Name, rule attribute values and rule text are HTML-encoded.
            xml = " <FilterList Name=\"" + System.Web.HttpUtility.HtmlEncode(Name) + "\">";
            foreach (FilterRule r in _FilterList)
                xml += r.ToXML();
            xml += "</FilterList>";
            return xml;
        }


        // Fields
        private List<FilterRule> _FilterList;
        private string _Name = "";

        // Members
        public string Name
        {
            get
            {
                return _Name;
            }
            set
            {
                _Name = value;
            }
        }
        public void Add(FilterRule r)
        {
            _FilterList.Add(r);
        }
        public int Count
        {
            get
            {
                if (_FilterList == null)
                    return 0;
                return _FilterList.Count;
            }
        }
        /// <summary>
        /// The index must be 0 to Count-1; the List throws ArgumentOutOfRangeException otherwise,
        /// as it does in Remove.
        /// </summary>
        public FilterRule GetItem(int i)
        {
            return _FilterList[i];
        }
        public void Remove(int i)
        {
            _FilterList.RemoveAt(i);
        }

    }  // end class FilterList

    /// <summary>
    /// The kinds of rule; filter files store the names, the rule editor passes the numbers.
    /// </summary>
    public enum FilterRuleType
    {
        RegEx,
        Blank,
        NotBlank,
        Contains,
        Equals,
        CompareEqual,
        CompareNotEqual,
        CompareLessThan,
        CompareGreaterThan,
        /// <summary>
        /// Validate or RegexMatch set this when a pattern will not compile. IsMatch then returns
        /// true for every input, and DataDesc shows ???.
        /// </summary>
        RegExError
    }

    public class FilterRule
    {
        public FilterRule()
        {
        }
        /// <summary>
        /// Enum.Parse here is case-sensitive. It throws ArgumentException when RuleType is absent,
        /// because GetAttribute then returns an empty string, or when it names no member. InnerText
        /// comes back decoded, so the value ToXML encoded is restored as written.
        /// </summary>
        public FilterRule(XmlElement e)
        {
            DataName = e.GetAttribute("DataName");
            DataCol = e.GetAttribute("DataColumn");
            DataValue = e.InnerText;
            Rule = (FilterRuleType)(Enum.Parse(_Rule.GetType(), e.GetAttribute("RuleType")));
        }

        /// <summary>
        /// The rule kind is written by name to match the Enum.Parse in the XML constructor. The
        /// other three values are HTML-encoded so quotes and angle brackets stay valid in
        /// attributes and text.
        /// </summary>
        public string ToXML()
        {
            return "<FilterRule DataName=\"" + System.Web.HttpUtility.HtmlEncode(DataName) + "\" DataColumn=\"" + System.Web.HttpUtility.HtmlEncode(DataCol) + "\" RuleType =\"" + Enum.GetName(_Rule.GetType(), Rule) + "\">" + System.Web.HttpUtility.HtmlEncode(DataValue) + "</FilterRule>";
        }


        // Fields and properties
        private string _DataName;
        private string _DataCol;
        private FilterRuleType _Rule;
        private string _DataValue;
        private bool _Custom;
        public bool Custom
        {
            get
            {
                return _Custom;
            }
            set
            {
                _Custom = value;
            }
        }
        public string DataName
        {
            get
            {
                return _DataName;
            }
            set
            {
                _DataName = value;
            }
        }
        public string DataCol
        {
            get
            {
                return _DataCol;
            }
            set
            {
                _DataCol = value;
            }
        }
        public FilterRuleType Rule
        {
            get
            {
                return _Rule;
            }
            set
            {
                _Rule = value;
            }
        }
        public string DataValue
        {
            get
            {
                return _DataValue;
            }
            set
            {
                _DataValue = value;
            }
        }
        /// <summary>
        /// Gives the condition as a phrase that follows the data name. For example, a Contains rule
        /// with value abc gives contains 'abc'. A RegEx rule shows its raw pattern.
        /// </summary>
        public string DataDesc
        {
            get
            {
                switch (_Rule)
                {
                    case FilterRuleType.RegEx:
                        return _DataValue;
                    case FilterRuleType.Blank:
                        return "is blank.";
                    case FilterRuleType.NotBlank:
                        return "is not blank.";
                    case FilterRuleType.Contains:
                        return "contains '" + _DataValue + "'";
                    case FilterRuleType.Equals:
                        return "is '" + _DataValue + "'";
                    case FilterRuleType.CompareEqual:
                        return "is equal to " + _DataValue;
                    case FilterRuleType.CompareNotEqual:
                        return "is not equal to " + _DataValue;
                    case FilterRuleType.CompareLessThan:
                        return "is less than " + _DataValue;
                    case FilterRuleType.CompareGreaterThan:
                        return "is greater than " + _DataValue;
                    default:
                        return "???";
                }
            }
        }
        /// <summary>
        /// Compiled pattern cache, built on first use by RegexMatch and cleared whenever the RegEx
        /// property is read.
        /// </summary>
        private System.Text.RegularExpressions.Regex oRegEx;
        public string RegEx
        {
            // Given a rule, return the appropriate Regex Expression
            get
            {
                string sRegEx = "";
                switch (_Rule)
                {
                    case FilterRuleType.RegEx:
                        sRegEx = _DataValue;
                        break;

                    case FilterRuleType.Blank:
                        sRegEx = "()";
                        break;

                    case FilterRuleType.Contains:
                        // Escaping makes Contains a literal substring test: the value 1+1 gives
                        // (1\+1).
                        sRegEx = "(" + MakeRegExSafe(_DataValue) + ")";
                        break;

                    case FilterRuleType.Equals:
                        // For example, the value a.b gives (^a\.b$), which with IgnoreCase matches
                        // A.B but not xa.b or a.bc.
                        sRegEx = "(^" + MakeRegExSafe(_DataValue) + "$)";
                        break;

                    default:
                        // No aditional comparision
                        sRegEx = "";
                        break;
                }
                // Because this read clears the cache, the next match compiles from the current
                // Rule and DataValue. RegexMatch reads this before assigning the new Regex, so its
                // own rebuild still sticks.
                oRegEx = null;
                return sRegEx;
            }
        }

        /// <summary>
        /// Conversion.Val reads the leading number and ignores the rest, so 12abc gives 12 and an
        /// empty or non-numeric value gives 0. The catch also maps any failure to 0.
        /// </summary>
        private double CompareValue()
        {
            try
            {
                return Conversion.Val(DataValue ?? "");
            }
            catch (Exception ex)
            {
                return 0;
            }
        }

        /// <summary>
        /// A match that exceeds the one-second timeout counts as a match. A pattern that fails to
        /// compile switches the rule to RegExError and also counts as a match.
        /// </summary>
        private bool RegexMatch(string s)
        {
            try
            {
                if (this.oRegEx == null)
                    this.oRegEx = new System.Text.RegularExpressions.Regex(this.RegEx, System.Text.RegularExpressions.RegexOptions.IgnoreCase, TimeSpan.FromSeconds(1));
                return this.oRegEx.IsMatch(s);
            }
            catch (System.Text.RegularExpressions.RegexMatchTimeoutException)
            {
                return true;
            }
            catch (ArgumentException)
            {
                this._Rule = FilterRuleType.RegExError;
                return true;

            }
        }

        /// <summary>
        /// Blank and NotBlank read s.Length, so s must not be null. The numeric kinds compare Val
        /// of both sides, so input 007 against value 7 is CompareEqual true. Kinds not listed give
        /// false.
        /// </summary>
        public bool IsMatch(string s)
        {
            switch (Rule)
            {
                case FilterRuleType.Blank:
                    return (s.Length == 0);
                case FilterRuleType.NotBlank:
                    return (s.Length > 0);
                case FilterRuleType.CompareGreaterThan:
                    return (Conversion.Val(s) > CompareValue());
                case FilterRuleType.CompareLessThan:
                    return (Conversion.Val(s) < CompareValue());
                case FilterRuleType.CompareEqual:
                    return (Conversion.Val(s) == CompareValue());
                case FilterRuleType.CompareNotEqual:
                    return (Conversion.Val(s) != CompareValue());
                case FilterRuleType.Equals:
                    return this.RegexMatch(s);
                case FilterRuleType.Contains:
                    return this.RegexMatch(s);
                case FilterRuleType.RegEx:
                    return this.RegexMatch(s);
                case FilterRuleType.RegExError:
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Only RegEx rules are checked. A bad pattern shows a message box with the pattern and
        /// switches the rule to RegExError.
        /// </summary>
        public void Validate()
        {
            if (_Rule == FilterRuleType.RegEx)
            {
                bool valid = false;
                try
                {
                    System.Text.RegularExpressions.Regex oRegEx = new System.Text.RegularExpressions.Regex(_DataValue, System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                    valid = true;
                }
                catch (Exception ex)
                {
                    Interaction.MsgBox("Error processing the regular expression:" + Constants.vbCrLf + Constants.vbCrLf + _DataValue, MsgBoxStyle.OkOnly, "Regular Expression Error");
                }
                if (!valid)
                {
                    _Rule = FilterRuleType.RegExError;
                }
            }
        }

        /// <summary>
        /// The backslash is replaced first. Done later, it would double the backslashes that the
        /// other replacements add: a.b must become a\.b, not a\\.b.
        /// </summary>
        private string MakeRegExSafe(string val)
        {
            // Escape regular expression metacharacters
            return val.Replace("\\", @"\\").Replace(".", @"\.").Replace("^", @"\^").Replace("$", @"\$").Replace("*", @"\*").Replace("+", @"\+").Replace("?", @"\?").Replace("(", @"\(").Replace("{", @"\{").Replace("[", @"\[").Replace("|", @"\|").Replace("]", @"\]").Replace("}", @"\}").Replace(")", @"\)");
        }

        private string SafeRegEx(string value)
        {
            if (_Custom)
                // Custom filters handle all the details, don't pursue this request
                return value;
            else
                return value;
        }

    }
}
