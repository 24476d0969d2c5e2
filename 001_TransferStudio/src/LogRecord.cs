/*
 * Builds one log entry from named values and renders it as a single indented XML element. The
 * constructor stamps the time and stores the element name, id and optional name. Add appends pairs
 * in insertion order, and ToString rebuilds the XML from the current pairs on every call, emitting
 * one typed child element per value.
 */
using System;
using System.Collections.Specialized;
using System.IO;
using System.Security.Cryptography;
using System.Xml;
using System.Runtime.CompilerServices;
using System.Resources;
using System.Windows.Forms;
using System.Drawing.Design;

using HistoryElement_Collection=System.Collections.Specialized.OrderedDictionary;

namespace TransferStudio
{
    #region classes

    #region LogRecord

    internal class LogRecord
    {
        /// <summary>
        /// The timestamp is local creation time; ToString writes it converted to UTC.
        /// </summary>
        public LogRecord(string id, string recordType, string name)
        {
            this.when = DateTime.Now;
            dic = new OrderedDictionary();

            this.recordType = recordType;
            this.name = name;
            this.id = id;
        }

        /// <summary>
        /// The name stays null, so ToString leaves out the name attribute.
        /// </summary>
        public LogRecord(string id, string recordType)
            : this(id, recordType, null)
        {
        }

        /// <summary>
        /// OrderedDictionary.Add throws on a duplicate or null key, so each key appears at most
        /// once.
        /// </summary>
        public void Add(string key, object value)
        {
            dic.Add(key, value);
        }

        public override string ToString()
        {
            StringWriter sw = new StringWriter();

            XmlTextWriter w = new XmlTextWriter(sw);
            w.Formatting = Formatting.Indented;


            w.WriteStartElement(recordType);

            // Attributes must be written while the start tag is still open, before any child
            // element.
            w.WriteAttributeString("id", id);
            if (name != null)
            {
                w.WriteAttributeString("name", name);
            }
            w.WriteAttributeString("when", XmlConvert.ToString(when, XmlDateTimeSerializationMode.Utc));

            object o;
            // A value matches the int branch only when boxed as int; a long or double falls
            // through to the last branch as text, and a null value reaches o.ToString() and
            // throws.
            foreach (string key in dic.Keys)
            {
                o = dic[key];
                if (o is string)
                {
                    w.WriteStartElement("text");
                    w.WriteAttributeString("id", key);
                    w.WriteString((string)o);
                    w.WriteEndElement();
                }
                else if (o is DateTime)
                {
                    w.WriteStartElement("date");
                    w.WriteAttributeString("id", key);
                    w.WriteString(XmlConvert.ToString((DateTime)o, XmlDateTimeSerializationMode.Utc));
                    w.WriteEndElement();
                }
                else if (o is byte[])
                {
                    w.WriteStartElement("data");
                    w.WriteAttributeString("id", key);
                    // BinHex writes two hex digits per byte, so bytes 0x1F,0xA0 become 1FA0.
                    w.WriteBinHex((byte[])o, 0, ((byte[])o).Length);
                    w.WriteEndElement();
                }
                else if (o is int)
                {
                    w.WriteStartElement("int");
                    w.WriteAttributeString("id", key);
                    w.WriteString(o.ToString());
                    w.WriteEndElement();

                }
                else
                {
                    w.WriteStartElement("text");
                    w.WriteAttributeString("id", key);
                    w.WriteString(o.ToString());
                    w.WriteEndElement();
                }
            }
            w.WriteEndElement();
            // Flush pushes the writer's buffered output into the StringWriter before its text is
            // read.
            w.Flush();

            return sw.ToString();
        }

        protected DateTime when;
        protected HistoryElement_Collection dic;
        protected string recordType;
        protected string name;
        protected string id;
    }

    #endregion
    #endregion
}
