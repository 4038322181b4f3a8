/*
 * Holds shared default colors and cursors for three kinds of hot spot (text, solid and dashed),
 * with a normal and a hover color for each. All of the state sits in static fields behind static
 * get/set properties, so a value set anywhere is seen by every later reader. The struct itself
 * carries no instance data.
 */
using System.Windows.Forms;
using System.Drawing;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
	public struct HotSpotDefaults
	{
		#region Defaults

		static Color ms_textHotSpotColor = Color.Black;
		/// <summary>
		/// Same as the normal text color, so text hot spots show no color change on hover unless
		/// one of these two values is set.
		/// </summary>
		static Color ms_textHotSpotHoverColor = Color.Black;
		static Color ms_solidHotSpotColor = Color.Blue;
		/// <summary>
		/// Solid and dashed kinds start with the same pair: blue normally and RGB (255,154,33) on
		/// hover.
		/// </summary>
		static Color ms_solidHotSpotHoverColor = Color.FromArgb(255,154,33);
		static Color ms_dashedHotSpotColor = Color.Blue;	
		static Color ms_dashedHotSpotHoverColor = Color.FromArgb(255,154,33);	
		/// <summary>
		/// Solid hot spots default to the hand cursor and dashed ones to the plain arrow.
		/// </summary>
		static Cursor ms_solidHotSpotCursor = Cursors.Hand;
		static Cursor ms_dashedHotSpotCursor = Cursors.Arrow;

		public static Color TextHotSpotColor
		{
			get
			{
				return ms_textHotSpotColor;
			}
			set
			{
				ms_textHotSpotColor = value;
			}
		}
		public static Color TextHotSpotHoverColor
		{
			get
			{
				return ms_textHotSpotHoverColor;
			}
			set
			{
				ms_textHotSpotHoverColor = value;
			}
		}
		public static Color SolidHotSpotColor
		{
			get
			{
				return ms_solidHotSpotColor;
			}
			set
			{
				ms_solidHotSpotColor = value;
			}
		}
		public static Color SolidHotSpotHoverColor
		{
			get
			{
				return ms_solidHotSpotHoverColor;
			}
			set
			{
				ms_solidHotSpotHoverColor = value;
			}
		}
		public static Color DashedHotSpotColor
		{
			get
			{
				return ms_dashedHotSpotColor;
			}
			set
			{
				ms_dashedHotSpotColor = value;
			}
		}
		public static Color DashedHotSpotHoverColor
		{
			get
			{
				return ms_dashedHotSpotHoverColor;
			}
			set
			{
				ms_dashedHotSpotHoverColor = value;
			}
		}

		public static Cursor SolidHotSpotCursor
		{
			get
			{
				return ms_solidHotSpotCursor;
			}
			set
			{
				ms_solidHotSpotCursor = value;
			}
		}
		public static Cursor DashedHotSpotCursor
		{
			get
			{
				return ms_dashedHotSpotCursor;
			}
			set
			{
				ms_dashedHotSpotCursor = value;
			}
		}
		#endregion
	}	
}
