/*
 * Builds each troubleshooting page as one HTML string and handles the clicks from that page.
 * Strings come from the NavigationModel and are formatted into an HTML template. The generated
 * buttons call methods of the same names through window.external. Each navigation method changes
 * the model first and then calls RefreshUI, which rebuilds the whole page and assigns it to
 * DocumentText. The CSS block is built once in the constructor, and later changes to the model do
 * not rebuild it.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using System.Text;
using System.Windows.Forms;

namespace Simply.TroubleshootTool
{
   [ComVisibleAttribute(true),
   PermissionSet(SecurityAction.LinkDemand,Name="FullTrust")]
   public class XMLToHtmlUI 
   {
      /// <summary>
      /// Format arguments are the class name and the content; content goes in as given, so it may
      /// carry markup.
      /// </summary>
      private const String DIVTAG  = "<DIV NOWRAP style=\"{0}\" CLASS=\"{1}\">{2}</DIV>";
      private const String SPANTAG = "<span class = \"{0}\">{1}</span>";
      private WebBrowser m_browser;
      private NavigationModel m_model;
      private Dictionary<String, String> m_styleLookup = new Dictionary<String, String>();
      private String m_styles = "";
      
      public XMLToHtmlUI(NavigationModel model, WebBrowser browser)   
      {         
         m_browser = browser;
         m_model = model;       
         // CreateStyles needs m_styleLookup to start empty, so the three styles get the names s0,
         // s1 and s2, which later code uses.
         CreateStyles();      
      }     
      
      public NavigationModel Model
      {
         get { return m_model; }
         set { m_model = value; }
      }

      /// <summary>
      /// Returns false only when the ScriptTest call or the cast of its result throws; every other
      /// result returns true.
      /// </summary>
      public bool AreScriptsEnabled()
      {
         try
         {
            Object res = m_browser.Document.InvokeScript("ScriptTest");
            if ((bool)res)
            {
               return true;
            }
         }
         catch (Exception)
         {
            return false;
         }
         return true;
      }

      public String CreateTSTTopicHtml()
      {
         // The template fills {0} to {7} with the styles, script, title, error title, steps,
         // buttons, assistance and page title; any literal braces in it must be written as {{ }}.
         String templ = m_model.GetString("HTML_TEMPLATE");         
         String script = FixupImagePaths(m_model.GetString("HTML_SCRIPT"), true);         
         String pageTitle = m_model.GetPageTitle();         
         String titleHtml = CreatePageTitleHtml(pageTitle, m_model.GetSubTitle());         
         String errorHtml = CreateErrorTitleHtml();
         String assistance = CreateAssistanceHtml();         
         String stepsHtml = FixupImagePaths(CreateStepsHtml(), false);         
         String buttons = CreateButtonsHtml();         
         String html = string.Format(templ, m_styles, script, titleHtml, errorHtml, stepsHtml, buttons, assistance, pageTitle);
         return html;      
      }      
      
      public void Print()
      {
         m_browser.ShowPrintDialog();
      }

      public void MoveTo(String id)
      {
         // Sets the start ID directly and skips MoveNext; the Restart button passes 'INDEX'.
         m_model.StartID = id;
         RefreshUI();
      }

      public void CancelClick()
      {
         // Exits the whole application, not just this window.
         Application.Exit();
      }
      public void LaunchKB()
      {
         System.Diagnostics.Process.Start(m_model.GetString("KBLINK"));
      }

      public void BackClick()
      {
         m_model.MoveBack();
         RefreshUI();
      }

      public void NextClick(String nextId)
      {
         m_model.MoveNext(nextId);
         RefreshUI();
      }

      public void RefreshUI()
      {
         m_browser.DocumentText = CreateTSTTopicHtml();
      }

      private void CreateStyles()
      {
         // One TextualStyle object is changed and registered three times; the call order assigns
         // s0 to the page title, s1 to the subtitle and s2 to the error title.
         TextualStyle p2 = new TextualStyle();                 
         p2.FontFamily = "Arial";         
         p2.FontSize   = 14;         
         p2.IsBold     = false;                  
         GetCssStyle(p2);
         p2.FontSize   = 8;
         p2.IsBold     = false;
         GetCssStyle(p2);
         p2.FontSize   = 10;
         p2.IsBold     = true;
         p2.FontColor  = Color.DarkBlue;
         GetCssStyle(p2);

         m_styles = m_styles + "body,td { font-family: Arial; font-size: 8pt;}" + Environment.NewLine;
         foreach (KeyValuePair<String, String> pair in m_styleLookup)
         {
            // Each rule looks like span.s0{font-size: 14pt;...}, because the dictionary key
            // already holds the braces.
            m_styles = m_styles + "span." + pair.Value;
            m_styles = m_styles + pair.Key + Environment.NewLine;
         }

      }
      private String FixupImagePaths(String html, bool forScript)
      {
         // Example: a base path of C:\App becomes C:\App\ here.
         String pathToResourceImages = m_model.GetAppBasePath() + "\\";

         if (forScript)
         {
            // Inside a JavaScript string literal, C:\App\ has to become C:\\App\\ and quotes must
            // be escaped, or the script breaks.
            pathToResourceImages = pathToResourceImages.Replace(@"\", @"\\");
            pathToResourceImages = pathToResourceImages.Replace(@"'", @"\'");
         }

         // Every occurrence of these image names gets the path prefix.
         html = html.Replace("tst_expanded", (pathToResourceImages + "tst_expanded"));
         html = html.Replace("tst_collapsed", (pathToResourceImages + "tst_collapsed"));
        
         return html;

      }
      private String CreateErrorTitleHtml()
      {
         String errorTitle = m_model.GetErrorTitle();
         String errorSpan = String.Format(SPANTAG, "s2", errorTitle);

         String templ     = "";
         String imagePath = m_model.GetAppBasePath() + "\\";

         String errorHelp = m_model.GetErrorHelp();
         if(errorHelp != "")
         {
            // The help text goes inside a single-quoted ShowHint argument, so its quotes are
            // escaped.
            errorHelp = errorHelp.Replace(@"'", @"\'");
            templ = "&nbsp;<a onMouseover=\"javascript:ShowHint('{0}', this, event, '200px');\"><img border=\"0\" src=\"{1}help.bmp\"/></a>";
            errorSpan += String.Format(templ, errorHelp, imagePath);
         }

         // The print icon appears on every page except the index.
         if (!m_model.IsIndex())
         {
            templ = "&nbsp;<a href=\"javascript:window.external.Print();\"><img border=\"0\" src=\"{0}print.bmp\"/></a>";
            errorSpan += String.Format(templ, imagePath);
         }
         
         return errorSpan;
      }

      private String CreatePageTitleHtml(String pageTitle, String subName)
      {
         String html = String.Format(SPANTAG, "s0", pageTitle);
         // The subtitle and its 8px spacer appear only when the subtitle is non-null; an empty
         // string still adds them.
         if (subName != null)
         {
            html += "<BR/><div style=\"height: 8px;\"></div>"; 
            html += String.Format(SPANTAG, "s1", subName); 
         }
         return html;
      }

      private String CreateButtonsHtml()
      {
         // With scripts off, no buttons are rendered, because none of them could call back.
         if(m_model.NoScripts)
         {
            return "";
         }

         if (m_model.IsIndex())
         {
            return "";
         }
         String divs    = "";
         String templ   = "";
         String radioButtons;

         // The radio choices and the Next button appear only on pages that are not the last.
         if (!m_model.IsLast())
         {
            templ         = m_model.GetString("HTML_RADIOBUTTONS");
            String title  = m_model.GetString("RADIO_TITLE");
            String yes    = m_model.GetString("RADIO_YES");
            String no     = m_model.GetString("RADIO_NO");
            String tryElse= m_model.GetString("RADIO_TRYELSE");

            radioButtons = string.Format(templ, title, yes, no, tryElse);
            divs += radioButtons;
         }
         templ = "<input id=\"ButtonBack\" onclick = \"window.external.BackClick  ()\"  style=\"width: 80px\" type=\"button\" value=\"{0}\" />";
        
         String button_back = m_model.GetString("BUTTON_BACK");
         button_back = RemoveAccelerator(button_back);
         divs += string.Format(templ, button_back);

         if (!m_model.IsLast())
         { 
            // Next is rendered disabled; its click passes GetRadioSelection() to NextClick.
            templ = "&nbsp;<input id=\"ButtonNext\" onclick = \"window.external.NextClick  (GetRadioSelection())\"  style=\"width: 80px\" type=\"button\" value=\"{0}\" disabled/>";
            String button_next = m_model.GetString("BUTTON_NEXT");
            button_next = RemoveAccelerator(button_next);
            divs += string.Format(templ, button_next);
         }

         String css_width = "80px";
         // The Restart button widens to 120px when the model reports Spanish or French; every
         // other button stays at 80px.
         if (m_model.IsSpanish() || m_model.IsFrench())
         {
            css_width = "120px";
         }

         templ = "&nbsp;<input id=\"ButtonRestart\" onclick = \"window.external.MoveTo('INDEX');\" style=\"width: {2}\" type=\"button\" value=\"{0}\"/>";
         templ += "&nbsp;<input id=\"ButtonCancel\"  onclick = \"window.external.CancelClick()\"    style=\"width: 80px\" type=\"button\" value=\"{1}\"/>";

         String restart = RemoveAccelerator(m_model.GetString("BUTTON_STARTOVER"));
         String close = RemoveAccelerator(m_model.GetString("BUTTON_CLOSE"));


         // Argument order matches the template: {0} restart label, {1} close label, {2} restart
         // width.
         divs += string.Format(templ, restart, close, css_width);
         divs += "<br/><br/>";

         return divs;
      }

      String RemoveAccelerator(string str)
      {
         // Removes every ampersand, so "&Back" becomes "Back"; a literal & in a label is also
         // lost.
         return str.Replace("&", "");
      }
      private String CreateStepsHtml()
      {
         String steps = m_model.GetSteps();
         // Without scripts, sections cannot be toggled, so collapsed sections are shown expanded
         // and their icons switch to the expanded image.
         if(m_model.NoScripts)
         {
            steps = steps.Replace("tst_collapsed.bmp", "tst_expanded.bmp");
            steps = steps.Replace("display: none", "display: block");           
         }
         return steps;
      }
      private String CreateCollapsibleDiv(String id, String description, bool collapse)
      {
         // collapse = true uses "hidden"; otherwise "visible". The word is placed directly in the
         // style attribute.
         String visibility = "visible";

         if (collapse)
         {
            visibility = "hidden";
         }

         return "<div style = \"" + visibility + "\" id = \"" + id + "\">" +
            description + "</div>";

      }
      private String CreateAssistanceHtml()
      {
         String assistance = m_model.GetString("HTML_MORE_ASSISTANCE");

         return assistance;
      }
      private String ConvertToHtmlColor(Color color)
      {
         // Alpha is dropped; Color.DarkBlue gives rgb(0, 0, 139).
         int red = color.R;
         int  green = color.G;
         int blue = color.B;
         return string.Format("rgb({0}, {1}, {2})", red, green, blue);
      }
      private String AlignString (HAlign hAlign) 
      {      
          switch(hAlign) 
          {         
             case HAlign.Center :
                return "center";               
             case HAlign.Left :
                return "left";
             case HAlign.Right :
                return "right";
             // Values outside the three members give an empty string.
             default :
                return "";
          }
      }    
      private String GetCssStyle(TextualStyle style)
      {         
         // The name comes from the count before insertion: the first new style is s0, the second
         // s1.
         String name = "s" + m_styleLookup.Count.ToString();
         String fontStyleNormalItalic = "normal";
         String fontWeightNormalBold  = "normal";            
         if (style.IsItalic)
         {
            fontStyleNormalItalic = "italic";
         }
         if (style.IsBold)
         {
            fontWeightNormalBold = "bold";
         }               
         String color = ConvertToHtmlColor(style.FontColor);
         String stylecss      = "{";
         stylecss += string.Format("font-size: {0}pt;", style.FontSize);
         stylecss += string.Format("font-style: {0};", fontStyleNormalItalic);
         stylecss += string.Format("font-weight: {0};", fontWeightNormalBold);
         stylecss += string.Format("font-family: {0};", style.FontFamily);
         stylecss += string.Format("color: {0};", color);
         stylecss += "vertical-align: center;";
         stylecss += "}";
         // The full CSS text is the key, so a style whose CSS matches an existing one returns that
         // style's name and adds no entry.
         if (m_styleLookup.ContainsKey(stylecss))
         {
            return m_styleLookup[stylecss];
         }
         m_styleLookup.Add(stylecss, name);
         return name;
      }
      
   }
}
