/*
 * Writes an exception's message to debug output through the static HandleIt; the constructor only
 * stores a sender and exception in fields.
 */
using System;
using System.Diagnostics;

namespace LanlaRen
{
    public class ALBEDEXExceptionHandler
    {
        Exception m_Exception = null;
        object m_Sender = null;

        public ALBEDEXExceptionHandler(object sender, Exception ex)
        {
            this.m_Exception = ex;
            this.m_Sender = sender;
        }

        public static void HandleIt(object sender, Exception ex)
        {
            // Any failure here, including a null ex, is swallowed by the empty catch, so HandleIt
            // never throws to its caller.
            try
            {
                string strSender = (sender == null) ? "Unknown Sender" : (sender.ToString());
                string strMessage = (ex.Message == null) ? "Unknown Message" : ex.Message;
                string strInnerMessage = (ex.InnerException == null) ? "No Inner Message" : ex.InnerException.Message;
                string strSource = (ex.Source == null) ? "Unknown Source" : ex.Source;

                string strMsg = "ALBEDEX EXCEPTION: " + ex.Message + "INNER: " + strInnerMessage + " (" + strSource + ":" + strSender + ")";
                // Debug.WriteLine calls are compiled only when DEBUG is defined, so release builds
                // write nothing.
                Debug.WriteLine("=============: " + ex.Message);
            }
            catch 
            {
            }
        }
	}
}
