using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Xml.Xsl;
using System.Xml;
using System.Text.RegularExpressions;

namespace Sage.Common.Xsl
{
    public class XSLCSSMerge
    {
        private string _strXSL;
        private string _strCSS;
        private string _strOutput;

        public XSLCSSMerge(string xsl, string css)
        {
            _strXSL = xsl;
            _strCSS = css;
        }

        public string Output
        {
            get { return _strOutput; }
        }

        public string Merge()
        {
            // Output stays null until Merge runs. An empty result counts as not yet merged, so it
            // is recomputed on each call.
            if (string.IsNullOrEmpty(_strOutput))
            {
                MergeWorker();
            }
            return _strOutput;
        }

        private void MergeWorker()
        {
            var css = ProcessCSS();
            XmlReader reader = XmlReader.Create(new StringReader(_strXSL));
            using (var stream = new MemoryStream())
            {
                XmlTextWriter xmlWriter = new XmlTextWriter(stream, Encoding.UTF8);
                // Set when an attribute value is exactly "class", as in xsl:attribute
                // name="class". The next node read, normally the text naming the class, is then
                // replaced by that class's declarations.
                bool bAddClassAsStyle = false;

                xmlWriter.WriteStartDocument();
                while (reader.Read())
                {
                    // Skipping the source declaration avoids a second one after
                    // WriteStartDocument. Whitespace nodes are dropped, so the output loses the
                    // stylesheet's indentation.
                    if (reader.NodeType != XmlNodeType.XmlDeclaration && reader.NodeType != XmlNodeType.Whitespace)
                    {
                        if (bAddClassAsStyle)
                        {
                            // Starting from an empty string rather than null prefixes any match
                            // with ";". Class "title" mapped to "color:red" yields ";color:red",
                            // and an unknown class yields an empty node.
                            string value = String.Empty;
                            CheckStyle(css, reader.Value, ref value);

                            CopyXml(xmlWriter, reader, value);
                            bAddClassAsStyle = false;
                        }
                        else
                        {
                            CopyXml(xmlWriter, reader);
                        }

                        string style = null;
                        // Read before moving onto the attributes, because IsEmptyElement only
                        // describes the element node. An empty element produces no EndElement
                        // node, so it is closed at the end of this iteration.
                        bool isEmpty = reader.IsEmptyElement;
                        // Elements outside the xsl prefix pick up any rule keyed by their tag
                        // name, such as an "h1" rule for an h1 element.
                        if (reader.NodeType == XmlNodeType.Element && reader.Prefix != "xsl")
                        {
                            CheckStyle(css, reader.LocalName, ref style);
                        }


                        if (reader.AttributeCount > 0 && reader.MoveToFirstAttribute())
                        {
                            do
                            {
                                string replaceWithValue = null;
                                // Prefixed attributes, including prefixed namespace declarations,
                                // are copied unchanged.
                                if (String.IsNullOrEmpty(reader.Prefix))
                                {
                                    // The inline style is merged into the accumulated value and
                                    // not copied, so its declarations come after the tag rule and
                                    // any class rule that precede it.
                                    if (String.Compare(reader.LocalName, "style", true) == 0)
                                    {
                                        if (style == null)
                                        {
                                            style = reader.Value;
                                        }
                                        else
                                        {
                                            if (!style.EndsWith(";")) { style += ";"; }
                                            style += reader.Value;
                                        }
                                        // Inside a do-while, continue jumps to MoveToNextAttribute
                                        // and skips the copy below.
                                        continue;
                                    }
                                    else if (String.Compare(reader.LocalName, "class", true) == 0)
                                    {
                                        // The whole attribute value is used as one key, so "a b"
                                        // is looked up as "a b" rather than as two classes. The
                                        // class attribute itself is dropped from the output.
                                        CheckStyle(css, reader.Value, ref style);
                                        continue;
                                    }
                                    else if (String.Compare(reader.Value, "class", true) == 0)
                                    {   
                                        replaceWithValue = "style";
                                        bAddClassAsStyle = true;
                                    }
                                    else
                                    {
                                        // Handles values that embed a class assignment.
                                        // ReplaceStyle returns the value unchanged when it finds
                                        // no quoted name or the name has no rule.
                                        int index = reader.Value.IndexOf("class", StringComparison.InvariantCultureIgnoreCase);
                                        if (index != -1)
                                        {
                                            replaceWithValue = ReplaceStyle(css, reader.Value, index);
                                        }
                                    }
                                }

                                if (replaceWithValue != null)
                                {
                                    CopyXml(xmlWriter, reader, replaceWithValue);
                                }
                                else
                                {
                                    CopyXml(xmlWriter, reader);
                                }

                            }
                            while (reader.MoveToNextAttribute());
                        }

                        // Written after all other attributes. With rules h1 {font-size:2em} and
                        // .title {color:red}, the element h1 class="title" style="margin:0" ends
                        // up with style="font-size:2em;color:red;margin:0".
                        if (style != null)
                        {
                            xmlWriter.WriteStartAttribute("style");
                            xmlWriter.WriteValue(style);
                            xmlWriter.WriteEndAttribute();
                        }

                        if (isEmpty)
                        {
                            xmlWriter.WriteEndElement();
                        }
                    }
                }

                xmlWriter.Flush();

                stream.Seek(0, SeekOrigin.Begin);
                using (StreamReader sr = new StreamReader(stream, Encoding.UTF8))
                {
                    _strOutput = sr.ReadToEnd();
                }
            }
            reader.Close();
        }

        /// <summary>
        /// Takes the first double-quoted substring anywhere in value as the class name, then
        /// replaces everything from index through the closing quote. For example, a class="title" b
        /// with index 2 becomes a style="color:red" b.
        /// </summary>
        private string ReplaceStyle(Dictionary<string, string> css, string value, int index)
        {
            int quoteStart = value.IndexOf("\"");
            int quoteEnd = value.IndexOf("\"", quoteStart + 1);
            if (quoteStart == -1 || quoteEnd == -1) { return value; }
            string className = value.Substring(quoteStart + 1, quoteEnd - quoteStart - 1);

            string style;
            if (!css.TryGetValue(className, out style)) { return value; }

            StringBuilder sb = new StringBuilder(value.Substring(0, index));
            sb.AppendFormat("style=\"{0}\"", style);
            sb.Append(value.Substring(quoteEnd + 1));
            return sb.ToString();
            
        }

        /// <summary>
        /// Appends a rule's declarations to style, inserting ";" when the existing text does not
        /// end with one. A null style means nothing has been accumulated yet, and style is
        /// untouched when key has no rule.
        /// </summary>
        private void CheckStyle(Dictionary<string, string> css, string key, ref string style)
        {
            string value;
            if (css.TryGetValue(key, out value))
            {
                if (style == null) { style = value; }
                else
                {
                    if (!style.EndsWith(";")) { style += ";"; }
                    style += value;
                }
            }
        }

        private void CopyXml(XmlWriter writer, XmlReader reader)
        {
            CopyXml(writer, reader, reader.Value);
        }

        /// <summary>
        /// Writes the reader's current node with value used as its text. Comments, document types
        /// and any node type not listed produce nothing.
        /// </summary>
        private void CopyXml(XmlWriter writer, XmlReader reader, string value)
        {
            switch (reader.NodeType)
            {
                case XmlNodeType.ProcessingInstruction:
                    writer.WriteProcessingInstruction(reader.Name, value);
                    break;
                case XmlNodeType.Attribute:
                    writer.WriteStartAttribute(reader.Prefix, reader.LocalName, reader.NamespaceURI);
                    writer.WriteValue(value);
                    writer.WriteEndAttribute();
                    break;
                // An element's reader value is empty. The caller adds attributes afterwards and,
                // for empty elements, writes the end tag.
                case XmlNodeType.Element:
                    writer.WriteStartElement(reader.Prefix, reader.LocalName, reader.NamespaceURI);
                    writer.WriteValue(value);
                    break;
                case XmlNodeType.EndElement:
                    writer.WriteEndElement();
                    break;
                case XmlNodeType.Text:
                    writer.WriteString(value);
                    break;
                case XmlNodeType.CDATA:
                    writer.WriteCData(value);
                    break;
                case XmlNodeType.EntityReference:
                case XmlNodeType.Entity:
                case XmlNodeType.EndEntity:
                case XmlNodeType.XmlDeclaration:
                default:
                    break;
            }
        }

        /// <summary>
        /// Line breaks and tabs are removed, then each name { declarations } block is captured. A
        /// name cannot contain whitespace or braces, so in "div p {...}" only "p" becomes a key.
        /// </summary>
        private Dictionary<string, string> ProcessCSS()
        {
            Dictionary<string, string> values = new Dictionary<string, string>(StringComparer.InvariantCultureIgnoreCase);
            string strippedCSS = Regex.Replace(_strCSS, "[\\r\\n\\t]", string.Empty);
            string regex = "(?'name'[^{}\\s]*)\\s*{\\s*(?'value'[^{}]*)\\s*}\\s*";

            foreach (Match m in Regex.Matches(strippedCSS, regex))
            {
                if (m.Success)
                {
                    string name = m.Groups["name"].Value;
                    // The greedy capture keeps spaces before the closing brace, so ".a { x }"
                    // stores "x " as the value.
                    string value = m.Groups["value"].Value;
                    values[name] = value;

                    // A class selector is stored both with and without its dot, so a class
                    // attribute holding "title" finds ".title". A later rule with the same name
                    // replaces an earlier one.
                    if (name.StartsWith("."))
                    {
                        values[name.Substring(1)] = value;
                    }
                }
            }
            return values;
        }
    }
}
