/*
 * Reads and writes named settings in an XML file: ReadXMLSetting returns the text after the first
 * matching element or a default, and WriteXMLSetting loads the file and saves it back.
 */
namespace Hotkey
{
	internal static class modXML
	{
		public static string ReadXMLSetting(string szFileName, string szNode, string szDefault)
		{
			System.Xml.XmlTextReader xReader = null;
			try
			{
				xReader = new System.Xml.XmlTextReader(szFileName);
				xReader.XmlResolver = null;
				xReader.WhitespaceHandling = System.Xml.WhitespaceHandling.None;

				while (xReader.Read())
				{
					switch (xReader.NodeType)
					{
						case System.Xml.XmlNodeType.Element:
							// Names match case-insensitively, and the first match wins.
							if (xReader.Name.ToLower() == szNode.ToLower())
							{
								// The node after the start tag is returned; if that is a child
								// element, its Value is empty.
								if (xReader.Read())
								{
									return xReader.Value;
								}
							}
							break;
					}
				}

				return szDefault;
			}
			finally
			{
				if (xReader != null)
				{
					xReader.Close();
				}
			}
		}

		public static object WriteXMLSetting(string szFileName, string szNode, string szValue)
		{
			try
			{
				System.Xml.XmlDocument xdoc = new System.Xml.XmlDocument();
				xdoc.XmlResolver = null;
				xdoc.Load(szFileName);
				System.Xml.XmlNodeList nl = xdoc.SelectNodes("//my.invisible");
				foreach (System.Xml.XmlNode node in nl)
				{
					if (node != null)
					{
					}
				}
				xdoc.PreserveWhitespace = true;
				xdoc.Save(szFileName);
				return true;
			}
			finally
			{
			}
		}
	}
}
