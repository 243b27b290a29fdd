/*
 * Keeps named settings in an XML file, each as a child of a root DOC element with its text in a
 * "value" attribute. The constructors load the file if it exists, or else build an empty document
 * and write it out at once. AddValue, SetValue, GetValue and GetValueEx work only on the in-memory
 * document, so changes reach disk only through Save. GetValue and the parameterless Save report
 * errors through the shared Result, while GetValueEx and Save(string) return a new result object
 * per call.
 */
using System;
using System.Xml;
using System.IO;

namespace evnobex
{

	public class norvoTia
	{
		private XmlDocument m_xmlDoc;
		private string m_sSettingsFile;
		private evnobex.evnobexReturns m_Result;

		public norvoTia(XmlDocument xmlDoc, string sSettingsFile)
		{
			m_Result = new evnobex.evnobexReturns();

			m_xmlDoc = xmlDoc;
			m_sSettingsFile = sSettingsFile;


			// 設定ファイルがなければ作成
			if (!File.Exists(m_sSettingsFile))
			{
				// A failed first write throws nothing here, because Save catches it; it shows up
				// only as Result.Code -1.
				NewXml();

				Save(); // xmlファイル作成
			}
			else
			{
				m_xmlDoc.Load(m_sSettingsFile);
			}
		}

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="sSettingsFile">設定情報ファイル名</param>
		public norvoTia(string sSettingsFile)
		{
			m_Result = new evnobex.evnobexReturns();

			m_sSettingsFile = sSettingsFile;
			m_xmlDoc = new XmlDocument();

			// 設定ファイルがなければ作成
			if (!File.Exists(m_sSettingsFile))
			{
				NewXml();

				Save();	// xmlファイル作成
			}
			else
			{
				m_xmlDoc.Load(m_sSettingsFile);
			}
		}

		public evnobex.evnobexReturns Result
		{
			get {return m_Result;}
		}


		private void NewXml()
		{
			XmlDeclaration dec = m_xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", null);
			m_xmlDoc.AppendChild(dec);

			XmlElement root;
			root = m_xmlDoc.CreateElement("DOC");
			m_xmlDoc.AppendChild(root);
		}

		/// <summary>
		/// 属性を追加する
		/// </summary>
		/// <param name="sName">属性名</param>
		/// <param name="sValue">値</param>
		public void AddValue(string sName, string sValue)
		{
			// GetElementsByTagName searches every descendant, not just direct children, so a
			// same-named element at any depth counts as a duplicate and throws.
			if (m_xmlDoc.DocumentElement.GetElementsByTagName(sName).Count > 0)
			{
				throw new Exception("タグ名が重複しています");
			}


			XmlElement element;
			element = m_xmlDoc.CreateElement(sName);

			//value属性を追加
			XmlAttribute contentAttribute;
			contentAttribute = m_xmlDoc.CreateAttribute("value");
			contentAttribute.Value = sValue;
			element.Attributes.Append(contentAttribute);

			// rootにノードを追加
			m_xmlDoc.DocumentElement.AppendChild(element);
		}

		/// <summary>
		/// 属性を設定する
		/// </summary>
		/// <param name="sName">属性名</param>
		/// <param name="sValue">値</param>
		public void SetValue(string sName, string sValue)
		{
			// 子孫要素をすべて検索
			XmlNodeList items;
			items = m_xmlDoc.DocumentElement.GetElementsByTagName(sName);
			
			// Only the first match is updated; when there is none, AddValue creates the element.
			if (items.Count > 0)
			{
				((XmlElement)items[0]).SetAttribute("value", sValue);
			}
			else 
			{
				AddValue(sName, sValue);
			}
		}

		/// <summary>
		/// 属性を取得する
		/// </summary>
		/// <param name="sName">属性名</param>
		/// <returns>値</returns>
		public string GetValue(string sName)
		{
			string sRet;

			// 子孫要素をすべて検索
			XmlNodeList items = m_xmlDoc.DocumentElement.GetElementsByTagName(sName);
			
			if (items.Count == 0)
			{
				// The error code stays set on the shared Result until the next parameterless Save
				// resets it.
				m_Result.Code = -1;
				m_Result.AddErrorMessage("属性名がありません。");
				return "";
			}
			else
			{
				sRet = ((XmlElement)items[0]).GetAttribute("value");
			}

			return sRet;
		}

		/// <summary>
		/// 属性を取得する。戻り値の形式を統一したメソッド
		/// </summary>
		/// <param name="sName">属性名</param>
		/// <returns>値</returns>
		public evnobexReturns GetValueEx(string sName)
		{
			evnobexReturns ret = new evnobexReturns();

			ret.Value = "";

			// ルート要素からXPathで検索
			XmlNodeList items = m_xmlDoc.DocumentElement.SelectNodes(sName);

			// sName is evaluated as XPath from the root, so a bare name matches only direct
			// children, while a path such as "a/b" reaches nested elements.
			if (items.Count == 0)
			{
				ret.Code = -1;
				ret.AddErrorMessage("属性名がありません。");
				return ret;
			}
			else
			{
				XmlElement item = (XmlElement)items[0];

				ret.Value = item.GetAttribute("value");

				return ret;
			}
		}

        /// <summary>
        /// 設定したデータをファイルに上書きする
        /// </summary>
		public void Save()
		{
			// Reset clears earlier errors, including any left by GetValue, so Result reflects only
			// this write.
			m_Result.Reset();
			try
			{
				m_xmlDoc.Save(m_sSettingsFile);
			}
			catch (Exception ex)
			{
				m_Result.AddErrorMessage(ex.Message);
				m_Result.Code = -1;
			}
		}

		/// <summary>
		/// ファイル保存。保存結果を戻り値で通知する
		/// </summary>
		/// <param name="sFile">ファイル名（パスを含む）</param>
		/// <returns>evnobexReturns</returns>
		public evnobexReturns Save(string sFile)
		{
			evnobexReturns ret = new evnobexReturns();

			try
			{
				// Writes to another path without changing the settings file used by Save() or
				// touching Result.
				m_xmlDoc.Save(sFile);
			}
			catch (Exception ex)
			{
				ret.AddErrorMessage(ex.Message);
				ret.Code = -1;
				return ret;
			}

			return ret;
		}
	}

}
