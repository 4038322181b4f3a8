// Stand-in for the PL Framework's COM server PLPLUGB, which cannot be had here. The table joiner's Apply
// creates its join tool by ProgId and calls none of its members, so the class has none.
using System.Runtime.InteropServices;

namespace PLPLUGB
{
    [ProgId("PLPLUGB.CJoinTool")]
    public class CJoinTool
    {
    }
}
