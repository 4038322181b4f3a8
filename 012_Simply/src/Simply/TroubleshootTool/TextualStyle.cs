namespace Simply.TroubleshootTool
{
   using System.Drawing;

   /// <summary>
   /// Font settings of one text style of the page; XMLToHtmlUI turns each into a CSS class.
   /// </summary>
   public class TextualStyle
   {
      private string m_fontFamily = "";
      private int m_fontSize;
      private bool m_isBold;
      private bool m_isItalic;
      private Color m_fontColor = Color.Black;

      /// <summary>
      /// Font family name
      /// </summary>
      public string FontFamily
      {
         get { return m_fontFamily; }
         set { m_fontFamily = value; }
      }

      /// <summary>
      /// Font size in points
      /// </summary>
      public int FontSize
      {
         get { return m_fontSize; }
         set { m_fontSize = value; }
      }

      /// <summary>
      /// Whether the text is bold
      /// </summary>
      public bool IsBold
      {
         get { return m_isBold; }
         set { m_isBold = value; }
      }

      /// <summary>
      /// Whether the text is italic
      /// </summary>
      public bool IsItalic
      {
         get { return m_isItalic; }
         set { m_isItalic = value; }
      }

      /// <summary>
      /// Text color
      /// </summary>
      public Color FontColor
      {
         get { return m_fontColor; }
         set { m_fontColor = value; }
      }
   }
}
