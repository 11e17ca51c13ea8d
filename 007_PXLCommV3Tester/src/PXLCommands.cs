/*
 * Declares the byte codes for the channels and commands. Two private arrays group the codes by the
 * kind of reply they get.
 */
namespace PXLCommV3Tester
{
    public class PXLCommands
    {
        // Channels
        public const byte CHANNEL_GENERAL = 0;
        public const byte CHANNEL_EVENT = 1;

        // Commands with no response
        public const byte CMD_AUTOCONFIG = 128;
        public const byte CMD_OK = 32;
        public const byte CMD_FAIL = 33;
        public const byte CMD_LOGON_CHALLENGE = 135;
        public const byte CMD_LOGON_VALIDATE = 136;
        public const byte CMD_SET_CLOCK = 130;
        public const byte CMD_SET_DST = 131;
        public const byte CMD_SET_NETWORKUNLOCKTIME = 132;
        public const byte CMD_END_MONITOR = 179;

        /// <summary>
        /// These are the codes grouped as getting no reply. CMD_AUTOCONFIG, CMD_OK, CMD_FAIL and
        /// CMD_SET_DST are declared above but are not in this array.
        /// </summary>
        byte[] commands_with_no_response = new byte[]{CMD_LOGON_CHALLENGE, CMD_LOGON_VALIDATE, CMD_SET_CLOCK, CMD_SET_NETWORKUNLOCKTIME, CMD_END_MONITOR};

        // Commands with echo response
        public const byte CMD_GET_NETWORKSTATUS = 84;
        public const byte CMD_GET_CONTROLLERSTATUS = 87;

        /// <summary>
        /// These are the two status requests, grouped as getting an echo reply.
        /// </summary>
        byte[] commands_with_echo_response = new byte[] { CMD_GET_CONTROLLERSTATUS, CMD_GET_NETWORKSTATUS};
    }
}
