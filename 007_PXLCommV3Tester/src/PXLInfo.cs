/*
 * Holds one controller's details: its addresses, its raw status response, its type, and display
 * strings. The empty constructor leaves every field null or zero until a caller assigns it.
 */
using System.Windows.Forms;

namespace PXLCommV3Tester
{
    public class PXLInfo
    {
        public int deviceaddress;
        public string pxlenumaddress;
        public string datacommaddress;
        public CtlrStatusResponse ctlrstatusresponse;
        public CtlrStatusResponse.PXL_CONTROLLERS ControllerType;
        public string ctlrtypestring;
        public string firmwareversion;
        public string legacytype;
        public string ctlrtime;

        // Constructor
        public PXLInfo()
        {

        }
    }
}
