/*
 * Wraps an XmlDocument together with a "focus" element that loading, copying, searching and
 * element creation move, and reports outcomes through one shared evnobexReturns object.
 * Constructors either adopt an existing document or build one with a UTF-8 declaration and a root
 * element, then point the focus at the root. The AddAttribute overload without an element writes
 * to whatever element the focus holds, so the order of calls decides where attributes land. Load,
 * CopyFrom and both Save overloads catch exceptions, set Result.Code to 1 and append the message.
 * Code is reset to 0 only by NewXml, Search and attribute creation, so an earlier failure stays
 * visible until one of those runs.
 */
using System;
using System.Linq;
using System.Text;
using System.Xml;

namespace evnobex
{
    public class fendaNix
    {
        private XmlDocument m_xmlDoc;
        /// <summary>
        /// Shared by every call that reports into Result; each call overwrites Code and Value
        /// rather than starting a fresh object.
        /// </summary>
        private evnobexReturns m_Result;
        private string m_sDefaultFileName;
        /// <summary>
        /// Current working element, moved by Load, CopyFrom, Search and both element-creation
        /// methods, and read by AddAttribute(name, value).
        /// </summary>
        private XmlElement m_xmlElmFocus;

        /// <summary>
        /// Wrap an existing Xml Document.
        /// </summary>
        public fendaNix(XmlDocument xmlDoc)
        {
            m_xmlDoc = xmlDoc;
            m_sDefaultFileName = "";
            // Focus is the wrapped document's existing root, which is null if the document has no
            // root element yet.
            m_xmlElmFocus = m_xmlDoc.DocumentElement;
            m_Result = new evnobexReturns();
        }

        /// <summary>
        /// Begin a new Xml Document.
        /// </summary>
        public fendaNix()
        {
            m_xmlDoc = new XmlDocument();
            m_Result = new evnobexReturns();
            m_sDefaultFileName = "";
            // The focus can only be taken after NewXml, because the root element does not exist
            // before it.
            this.NewXml();
            m_xmlElmFocus = m_xmlDoc.DocumentElement;
        }

        /// <summary>
        /// Begin a new Xml Document.
        /// </summary>
        public fendaNix(String RootTag)
        {
            m_xmlDoc = new XmlDocument();
            m_Result = new evnobexReturns();
            m_sDefaultFileName = "";
            this.NewXml(RootTag);
            m_xmlElmFocus = m_xmlDoc.DocumentElement;
        }

        public XmlDocument xmlDocument
        {
            get
            {
                return m_xmlDoc;
            }
        }

        public evnobexReturns Result
        {
            get
            {
                return m_Result;
            }
        }

        /// <summary>
        /// Target path for the parameterless Save; every constructor sets it to "", and Load does
        /// not fill it in.
        /// </summary>
        public String DefaultFileName
        {
            get
            {
                return m_sDefaultFileName;
            }
            set
            {
                m_sDefaultFileName = value;
            }
        }

        /// <summary>
        /// Read fresh from the document on each call, so it can differ from xmlElmFocus after a
        /// search or element creation.
        /// </summary>
        public XmlElement ElementRoot
        {
            get
            {
                if (m_xmlDoc != null)
                {
                    return m_xmlDoc.DocumentElement;
                }
                else
                {
                    return null;
                }
            }
        }

        public XmlElement xmlElmFocus
        {
            get
            {
                if (m_xmlElmFocus != null)
                {
                    return m_xmlElmFocus;
                }
                else
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Make a new Xml document
        /// </summary>
        public void NewXml()
        {
            // Appends to the current document and does not move the focus; on a document that
            // already has a root, the second AppendChild of an element throws, because a document
            // allows only one root.
            XmlDeclaration xmldecl = m_xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", null);
            m_xmlDoc.AppendChild(xmldecl);

            XmlElement xmlElmRoot = m_xmlDoc.CreateElement("DOC");
            m_xmlDoc.AppendChild(xmlElmRoot);
            m_Result.Code = 0;
            m_Result.Value = xmlElmRoot;
        }

        /// <summary>
        /// Make a new Xml document
        /// </summary>
        public void NewXml(String RootTag)
        {
            XmlDeclaration xmldecl = m_xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", null);
            m_xmlDoc.AppendChild(xmldecl);

            XmlElement xmlElmRoot = m_xmlDoc.CreateElement(RootTag);
            m_xmlDoc.AppendChild(xmlElmRoot);
            m_Result.Code = 0;
            m_Result.Value = xmlElmRoot;
        }

        /// <param name="xmlDoc"></param>
        public void CopyFrom(XmlDocument xmlDoc)
        {
            try
            {
                // With no resolver, external DTDs and entities are not fetched while parsing.
                m_xmlDoc.XmlResolver = null;
                // Round-tripping through OuterXml gives an independent copy; edits here do not
                // reach the source document. The focus element moves to the new root.
                m_xmlDoc.LoadXml(xmlDoc.OuterXml);
                m_xmlElmFocus = m_xmlDoc.DocumentElement;
            }
            catch (System.Exception ex)
            {
                // No exception leaves this method, so callers must check Result.Code after calling
                // it.
                m_Result.Code = 1;
                m_Result.AddErrorMessage(ex.Message);
            }
        }

        /// <summary>
        /// Loads an Xml file.
        /// </summary>
        /// <param name="sXmlFile"></param>
        public void Load(String sXmlFile)
        {
            try
            {
                m_xmlDoc.XmlResolver = null;
                // On success the focus moves to the loaded root; DefaultFileName stays unchanged.
                m_xmlDoc.Load(sXmlFile);
                m_xmlElmFocus = m_xmlDoc.DocumentElement;
            }
            catch (System.Exception ex)
            {
                m_Result.Code = 1;
                m_Result.AddErrorMessage(ex.Message);
            }
        }

        /// <summary>
        /// Saves an Xml file
        /// </summary>
        /// <param name="sXmlFile"></param>
        public void Save(String sXmlFile)
        {
            try
            {
                m_xmlDoc.Save(sXmlFile);
            }
            catch (System.Exception ex)
            {
                m_Result.Code = 1;
                m_Result.AddErrorMessage(ex.Message);
            }
        }

        public void Save()
        {
            try
            {
                // With the default "" file name, XmlDocument.Save throws, and the error is
                // recorded here as Code 1.
                m_xmlDoc.Save(m_sDefaultFileName);
            }
            catch (System.Exception ex)
            {
                m_Result.Code = 1;
                m_Result.AddErrorMessage(ex.Message);
            }
        }

        /// <summary>
        /// 指定した要素のListを取得する
        /// </summary>
        /// <param name="sTagName">	The name of the element type to match (case sensitive) or "*" for all elements.</param>
        /// <param name="sAtrbName">Attribute name to search</param>
        /// <param name="sCompairValue">Attribute value to search</param>
        /// <remarks>検索結果はxmlElmFocusにセットされ、見つかった場合はResult.ValueにElement、
        ///  見つからない場合はNothingをセットする。</remarks>
        public void Search(String sTagName, String sAtrbName, String sCompairValue)
        {
            // Matches come back in document order, and "*" matches every element; the loop stops
            // at the first element that passes the test.
            XmlNodeList xmlNodeList = m_xmlDoc.GetElementsByTagName(sTagName);

            foreach (XmlElement xmlElm in xmlNodeList)
            {
                // GetAttribute returns "" for a missing attribute, so HasAttribute is needed to
                // tell absent from empty; a null compare value is treated as "", so it matches
                // attr="" but not an element lacking the attribute.
                if (xmlElm.HasAttribute(sAtrbName) && xmlElm.GetAttribute(sAtrbName) == (sCompairValue ?? ""))
                {
                    m_Result.Code = 0;
                    m_Result.Value = xmlElm;
                    m_xmlElmFocus = xmlElm;
                    return;
                }
            }
            // A miss still reports Code 0 but leaves the focus where it was, so callers must test
            // Result.Value for null.
            m_Result.Code = 0;
            m_Result.Value = null;
        }

        /// <summary>
        /// 指定した要素のListを取得する
        /// </summary>
        /// <param name="sTagName">Element name to search.</param>
        /// <param name="sAtrbName">Attribute name to search</param>
        /// <param name="sCompairValue">Attribute value to search</param>
        /// <returns> Hit Element.</returns>
        public evnobexReturns Search2(String sTagName, String sAtrbName, String sCompairValue)
        {
            // Unlike Search, this touches neither m_Result nor the focus; the caller gets a new
            // object whose Value is a bool and whose first Values entry holds the hit.
            evnobexReturns result = new evnobexReturns();
            // Adds a first entry so Values[0] can be written on a hit; on a miss it stays null.
            result.AddValue(null);

            XmlNodeList oXmlNList = m_xmlDoc.GetElementsByTagName(sTagName);
            foreach (XmlElement oXe in oXmlNList)
            {
                if (oXe.HasAttribute(sAtrbName) && oXe.GetAttribute(sAtrbName) == (sCompairValue ?? ""))
                {
                    result.Code = 0;
                    result.Value = true;
                    result.Values[0] = oXe;
                    return result;
                }
            }
            result.Code = 0;
            result.Value = false;
            return result;
        }

        /// <summary>
        /// 子要素を作成する。
        /// </summary>
        /// <param name="xmlElmParent"></param>
        /// <param name="sTagName"></param>
        public void CreateElement(XmlElement xmlElmParent, String sTagName)
        {
            // The new element becomes the focus before it is appended, so a following
            // AddAttribute(name, value) lands on it.
            m_xmlElmFocus = m_xmlDoc.CreateElement(sTagName);
            xmlElmParent.AppendChild(m_xmlElmFocus);
        }

        /// <summary>
        /// xmlDocに紐付けられていないエレメントを作成します。
        /// </summary>
        /// <param name="xmlElmParent"></param>
        /// <param name="sTagName"></param>
        public XmlElement CreateElementIsolate(XmlElement xmlElmParent, String sTagName)
        {
            // The element is owned by this document but has no parent until the caller inserts it;
            // it still becomes the focus.
            m_xmlElmFocus = m_xmlDoc.CreateElement(sTagName);
            return m_xmlElmFocus;
        }

        /// <summary>
        /// 子要素を作成する。
        /// </summary>
        /// <param name="xmlElmParent"></param>
        /// <param name="sTagName"></param>
        /// <param name="sNameSpaceURI"></param>
        public void CreateElement(XmlElement xmlElmParent, String sTagName, String sNameSpaceURI)
        {
            // Same as the two-argument overload, but creates the element in the given namespace
            // URI.
            m_xmlElmFocus = m_xmlDoc.CreateElement(sTagName, sNameSpaceURI);
            xmlElmParent.AppendChild(m_xmlElmFocus);
        }

        /// <summary>
        /// 属性を付加する。
        /// </summary>
        /// <param name="xmlElm"></param>
        /// <param name="sAtrbName"></param>
        /// <param name="sValue"></param>
        public void AddAttribute(XmlElement xmlElm, String sAtrbName, String sValue)
        {
            AddAttributeBody(xmlElm, sAtrbName, sValue);
        }

        /// <summary>
        /// 属性を付加する
        /// </summary>
        /// <param name="sAtrbName">属性名</param> 
        /// <param name="sValue">属性値</param> 
        public void AddAttribute(String sAtrbName, String sValue)
        {
            // Depends on the focus; if it is null, AddAttributeBody throws a
            // NullReferenceException, since nothing here catches it.
            AddAttributeBody(m_xmlElmFocus, sAtrbName, sValue);
        }

        /// <summary>
        /// 属性を付加する
        /// </summary>
        /// <param name="xmlElm"></param>
        /// <param name="sAtrbName"></param>
        /// <param name="sValue"></param>
        private void AddAttributeBody(XmlElement xmlElm, String sAtrbName, String sValue)
        {
            XmlAttribute xmlAtrb = m_xmlDoc.CreateAttribute(sAtrbName);
            xmlAtrb.Value = sValue;
            // XmlAttributeCollection.Append removes any existing attribute with the same name
            // first, so repeating a name replaces its value rather than duplicating it.
            xmlElm.Attributes.Append(xmlAtrb);

            m_Result.Code = 0;
            m_Result.Value = xmlAtrb;
        }

        /// <summary>
        /// Xmlを整える
        /// </summary>
        /// <param name="sXml"></param>
        public void FormatXml(String sXml)
        {
            // Works on a separate document; neither m_xmlDoc nor the focus is touched.
            XmlDocument xml = new XmlDocument();
            xml.XmlResolver = null;

            try
            {
                xml.LoadXml(sXml);
            }
            catch (Exception ex)
            {
                m_Result.Code = 1;
                m_Result.AddErrorMessage(ex.Message);
                // Returns early so Result.Value keeps its previous content when the input does not
                // parse.
                return;
            }

            // とりあえずここはUTF-8固定です。
            using (System.IO.MemoryStream ms = new System.IO.MemoryStream())
            {
                // Saving without PreserveWhitespace re-indents the markup; on success only Value
                // is set and Code keeps whatever an earlier call left.
                xml.Save(ms);
                m_Result.Value = System.Text.Encoding.UTF8.GetString(ms.ToArray());
            }
        }
    }
}
