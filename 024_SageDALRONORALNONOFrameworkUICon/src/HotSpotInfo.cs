using System;
using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
/// <summary>
/// Contains all of the information related to a hot spot. This class inherits from the
/// base class and adds the extra items that are required to run hot spots.
/// </summary>
public class HotSpotInfo : CT_HotSpot, IDisposable
{
	protected static System.Reflection.PropertyInfo[] ms_propertiesOfCT_Hotspot = typeof(CT_HotSpot).GetProperties();

	/// <summary>
	/// The collection of hot spot segments.
    /// </summary>
	/// <remarks>This 'internal' should really be protected, but
	/// protected members don't have proper access to clone objects.</remarks>
	internal HotspotSegment[] m_segments;

    /// <summary>
    /// Determines whether the mouse is over the hot spot.
    /// </summary>
    /// <remarks>This 'internal' should really be protected, but
    /// protected members don't have proper access to clone objects.</remarks>
    internal bool m_mouseIsOver = false;

	/// <summary>
	/// [INTERNAL] The actual character index of the hot spot.
	/// </summary>
	internal int m_charIndex = -1;

	/// <summary>
	/// This constructor is used to create a HotSpotInfo instance that can be used
	/// as an EMPTY instance.  USE THIS WITH CAUTION, there is no need to use is except for the
	/// creation of an empty context menu (through passing it into PrepareForHotSpots).
	/// </summary>
	public HotSpotInfo()
	{
	}

	/// <summary>
	/// This constructor Copies all of the member info from a CT_HotSpot.
	/// </summary>
	/// <param name="ct_hotspot"></param>
	internal HotSpotInfo( CT_HotSpot ct_hotspot )
	{
		foreach( System.Reflection.PropertyInfo pi in ms_propertiesOfCT_Hotspot )
		{
		    pi.SetValue(this, pi.GetValue(ct_hotspot, null), null);
		}
	}

	/// <summary>
	/// The set of hot spot segments
	/// </summary>
	internal HotspotSegment[] Segments
	{
		get { return m_segments; }
		set { m_segments = value; }
    }

    /// <summary>
    /// [INTERNAL] The actual character index of the hot spot.
    /// </summary>
    internal int CharIndex
    {
        get { return m_charIndex; }
        set { m_charIndex = value; }
    }

    /// <summary>
    /// Determines whether the mouse is over the hot spot or not.
    /// </summary>
    internal bool MouseIsOver
    {
        get { return m_mouseIsOver; }
        set { m_mouseIsOver = value; }
    }

	/// <summary>
	/// Determines the color based on the type.
	/// </summary>
	public System.Drawing.Color DefaultColor
	{
		get
		{
			System.Drawing.Color defaultColor = System.Drawing.SystemColors.WindowText;

			switch( this.Type )
			{
			case Enum_HotSpotType.Text:            defaultColor = HotSpotDefaults.TextHotSpotColor;             break;
			case Enum_HotSpotType.SolidUnderline:  defaultColor = HotSpotDefaults.SolidHotSpotColor;            break;
			case Enum_HotSpotType.DashedUnderline: defaultColor = HotSpotDefaults.DashedHotSpotColor;           break;
			}

			return defaultColor;
		}
	} // DefaultColor


	/// <summary>
	/// Determines the hover color based on the type.
	/// </summary>
	public System.Drawing.Color DefaultHoverColor
	{
		get
		{
			System.Drawing.Color defColor = System.Drawing.SystemColors.HighlightText;

			switch( this.Type )
			{
			case Enum_HotSpotType.Text:            defColor = HotSpotDefaults.TextHotSpotHoverColor;            break;
			case Enum_HotSpotType.SolidUnderline:  defColor = HotSpotDefaults.SolidHotSpotHoverColor;           break;
			case Enum_HotSpotType.DashedUnderline: defColor = HotSpotDefaults.DashedHotSpotHoverColor;          break;
			}

			return defColor;
		}
	} // DefaultHoverColor

	/// <summary>
	/// Creates a CT_HotSpot instance from this instance.
	/// </summary>
	/// <returns></returns>
	internal CT_HotSpot ToBase()
	{
        CT_HotSpot base_instance = new CT_HotSpot();

        foreach (System.Reflection.PropertyInfo pi in ms_propertiesOfCT_Hotspot)
        {
            pi.SetValue(base_instance, pi.GetValue(this, null), null);
        }

        return base_instance;
	} // ToBase


    public void Dispose(bool disposing)
    {
        if (disposing)
        {
            // release the memory
            m_segments = null;
        }
    } // Dispose

    public void Dispose()
    {
        Dispose(true);
        GC.SuppressFinalize(this);
    } // Dispose


} // class HotSpotInfo
}
