namespace Simply.TroubleshootTool
{
   using System;
   using System.IO;
   using System.Reflection;
   using System.Resources;
   using System.Xml;

   /// <summary>
   /// Navigation model class to encapsulate the state of the program,
   /// where we are navigated, and what content we should display to
   /// the user.
   /// </summary>
   public class NavigationModel
   {
      public const string INDEXID = "INDEX";

      #region Data

      /// <summary>
      /// Culture to use to detrmine language
      /// </summary>
      private string m_locale = "";

      /// <summary>
      /// A handle to the base navigation node.
      /// </summary>
      private XmlNode m_navigationBase;

      /// <summary>
      /// A handle to the currentnavigation node.
      /// </summary>
      private XmlNode m_currentNav;

      /// <summary>
      /// A handle to just the content in the tst data file
      /// </summary>
      private XmlNode m_tstContent;

      /// <summary>
      /// The ID to start with
      /// </summary>
      private string m_startId = "";

      /// <summary>
      /// Whether we will be running in NoScript mode.
      /// </summary>
      private bool m_noScripts;

      #endregion

      #region Constructor

      /// <summary>
      /// Initializes a new instance of the <see cref="NavigationModel"/> class.
      /// </summary>
      /// <param name="locale">The locale, or empty for the default.</param>
      /// <param name="id">The navigation id, or INDEX.</param>
      public NavigationModel(string locale, string id)
      {
         this.m_locale = locale;

         XmlDocument xmlData = new XmlDocument();

         string dataFilePath = GetAppBasePath() + "\\TSTData.xml";
         xmlData.Load(dataFilePath);

         this.m_tstContent = xmlData.SelectSingleNode("./TSTContent");
         this.m_navigationBase = this.m_tstContent.SelectSingleNode("./TSTNavigation");
         this.StartID = id;
      }

      #endregion

      #region Properties

      /// <summary>
      /// Determines whether can't can't use scripts for this view(to be called later)
      /// </summary>
      public bool NoScripts 
      {
         set { m_noScripts = value; }
         get { return m_noScripts; }
      }

      /// <summary>
      /// Start the navigation at index or hint node
      /// </summary>
      public string StartID 
      {
         set
         { 
            m_startId = value;
            m_currentNav = m_navigationBase.SelectSingleNode("./TSTNav[@ID = \"" + value + "\"]");
         }
         get
         {
            return m_startId;
         }
      }

      #endregion

      /// <summary>
      /// Gets file base path, which is the assembly directory
      /// </summary>
      /// <returns>String having path for extensions</returns>
      public string GetAppBasePath()
      {
         Assembly assembly = Assembly.GetExecutingAssembly();
         string assemblyPath = assembly.Location;
         return Path.GetDirectoryName(assemblyPath);
      }

      /// <summary>
      /// Move to the next node based on the answer.
      /// </summary>
      /// <param name="nextId">The answer, YES or anything else</param>
      public void MoveNext(string nextId)
      {
         string filter = "TRYOTHER";
         if (nextId == "YES")
         {
            filter = "YESWORKED";
         }

         if (!this.IsLast())
         {
            this.m_currentNav = GetNextNode(filter);
         }
      }

      /// <summary>
      /// Move to the previous node based upon if its a child or not.
      /// </summary>
      public void MoveBack()
      {
         if (!this.IsFirst())
         {
            this.m_currentNav = this.m_currentNav.ParentNode;
         }
         else
         {
            this.StartID = NavigationModel.INDEXID;
         }
      }

      /// <summary>
      /// Determines whether the current view(to be shown) is the index page
      /// </summary>
      /// <returns>bool whether we are currently on the index page</returns>
      public bool IsIndex()
      {
         return (this.m_startId == NavigationModel.INDEXID);
      }

      /// <summary>
      /// Determines if current node is the last one
      /// </summary>
      /// <returns>bool where we are currently on the last page</returns>
      public bool IsLast()
      {
         return this.GetNextNode() == null;
      }

      /// <summary>
      /// Determines whether the current node is the first child
      /// </summary>
      /// <returns>bool whether success</returns>
      public bool IsFirst()
      {
         return !(this.m_currentNav.ParentNode.Name == "TSTNav");
      }

      /// <summary>
      /// Gets the page title to be displayed in the WebBrowser.
      /// </summary>
      /// <returns>Current page title</returns>
      public string GetPageTitle()
      {
         XmlNode titleNode = this.GetLanguageSpecificNode(
            this.m_tstContent,
            "./Settings/Name");
         return titleNode.InnerText;
      }

      /// <summary>
      /// Gets the page subtitle to be displayed in the WebBrowser.
      /// </summary>
      /// <returns>Current page subtitle, or null if not found</returns>
      public string GetSubTitle()
      {
         XmlNode titleNode = this.GetLanguageSpecificNode(
            this.m_tstContent,
            "./Settings/SubName");
         if (titleNode != null)
         {
            return titleNode.InnerText;
         }
         else
         {
            return null;
         }
      }

      /// <summary>
      /// Gets the steps html to be displayed in the WebBrowser.
      /// </summary>
      /// <returns>Current topic description, with the topic links on the index page</returns>
      public string GetSteps()
      {
         string html = this.GetLanguageSpecificNode(
            this.GetCurrentTSTTopic(), "./Description").InnerText; ;
   
         if (this.m_startId == NavigationModel.INDEXID )
         {
            XmlNodeList topics = m_navigationBase.SelectNodes("./TSTNav[@ID != 'INDEX']");
            string id, title;
            XmlNode topic;
            foreach (XmlNode node in topics)
            {
               id = node.Attributes["ID"].Value;
               topic = m_tstContent.SelectSingleNode("./TSTTopics/TSTTopic[@ID=\"" + id + "\"]");
               if (topic != null)
               {
                  title = GetLanguageSpecificInnerText(
                     topic, "./Title/Text");

                  html += "<br/><a href=\"javascript:window.external.MoveTo('"
                     + id + "');\">" + title +  "</a><br/>";
               }
            }
            html += "<br/><br/>"; // add a couple of blank lines at the end
         }

        return html;
      }

      /// <summary>
      /// Gets the error title.
      /// </summary>
      /// <returns>String of the error</returns>
      public string GetErrorTitle()
      {
         return this.GetLanguageSpecificNode(
            GetCurrentTSTTopic(), "./Title/Text").InnerText;
      }

      /// <summary>
      /// Gets the error help.
      /// </summary>
      /// <returns>string help</returns>
      public string GetErrorHelp()
      {
         return this.GetLanguageSpecificInnerText(
            GetCurrentTSTTopic(), "./Title/Help");
      }


      /// <summary>
      /// Gets a string based on a key
      /// </summary>
      /// <param name="key">String key</param>
      /// <returns>Localized string</returns>
      public string GetString(string key)
      {
         string value = null;

         if (this.m_locale != "")
         {
            ResourceManager resourceMgr = new ResourceManager(
               "Simply.TroubleshootTool.Resources_" + m_locale, Assembly.GetExecutingAssembly());
            value = resourceMgr.GetString(key);
         }

         if (value == null) // if it wasn't in the newly initialized thing
         {
            ResourceManager resourceMgr = new ResourceManager(
               "Simply.TroubleshootTool.Resources", Assembly.GetExecutingAssembly());

            return resourceMgr.GetString(key);
         }
         else
         {
            return value;
         }
      }

      /// <summary>
      /// Determines whether its safe to use French since we
      /// don't have the entire culture set correctly
      /// </summary>
      /// <returns>result of check</returns>
      public bool IsFrench()
      {
         return (m_locale != null && m_locale == "fr");
      }

      /// <summary>
      /// Determines whether its safe to use Spanish since we
      /// don't have the entire culture set correctly
      /// </summary>
      /// <returns>result of check</returns>
      public bool IsSpanish()
      {
         return (m_locale != null && m_locale == "sp");
      }

      #region Privates

      /// <summary>
      /// Gets the node for the current navigation
      /// </summary>
      /// <returns>XmlNode of the current TST node</returns>
      private XmlNode GetCurrentTSTTopic()
      {
         if (this.m_currentNav != null)
         {
         string nodeID = m_currentNav.Attributes["ID"].Value;
         return m_tstContent.SelectSingleNode("./TSTTopics/TSTTopic[@ID=\"" + nodeID + "\"]");
         }
         else
         {
            return null;
         }
      }

      /// <summary>
      /// Gets a language specific node
      /// </summary>
      /// <param name="theNode">This is the XMLNode to descend from.</param>
      /// <param name="xPath">XPath to create the search string.</param>
      /// <returns>XMLNode which is the selected node</returns>
      private XmlNode GetLanguageSpecificNode(
         XmlNode theNode,
         string   xPath)
      {
         string defaultXPath = xPath + "[not(@lang) or @lang ='']";
         XmlNode valueNode   = null;
         if (this.m_locale != "")
         {
            xPath = xPath + "[@lang=\"" + this.m_locale + "\"]";
         }
         else
         {
            xPath = defaultXPath;
         }

         valueNode = theNode.SelectSingleNode(xPath);
         if (valueNode == null && this.m_locale != "")
         {
            return theNode.SelectSingleNode(defaultXPath);
         }
         return valueNode;
      }

      /// <summary>
      /// Gets the inner text string for a language specific node.
      /// </summary>
      /// <param name="theNode">This is the XMLNode to descend from.</param>
      /// <param name="xPath">XPath to create the search string.</param>
      /// <returns>Wanted string, otherwise empty</returns>
      private string GetLanguageSpecificInnerText(
         XmlNode theNode,
         string   xPath)
      {
         XmlNode valueNode = this.GetLanguageSpecificNode(theNode, xPath);
         if (valueNode != null)
         {
            return valueNode.InnerText;
         }
         else
         {
            return "";
         }
      }

      /// <summary>
      /// Gets the next node given the filter
      /// </summary>
      /// <param name="filter">String filter (YESWORKED, TRYOTHER)</param>
      /// <returns>Next node that applies given the filter. NULL if there's no more nodes</returns>
      private XmlNode GetNextNode(string filter)
      {
         string xPath = "./TSTNav[@type = \"" + filter + "\"]";
         return this.m_currentNav.SelectSingleNode(xPath);
      }

      /// <summary>
      /// Gets the next node in the chain that applies
      /// </summary>
      /// <returns>Next node that applies, NULL if there isn't any more nodes</returns>
      private XmlNode GetNextNode()
      {
         string xPath = "./TSTNav";
         return this.m_currentNav.SelectSingleNode(xPath);
      }

      #endregion
   }
}
