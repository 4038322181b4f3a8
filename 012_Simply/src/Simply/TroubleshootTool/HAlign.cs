/*
 * Horizontal alignment values; AlignString in XMLToHtmlUI turns them into CSS keywords.
 */
namespace Simply.TroubleshootTool
{
   public enum HAlign
   {
      Left = 0,
      Center = 1,
      Right = 2
   }
}
