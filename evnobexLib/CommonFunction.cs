using System.ComponentModel;
using System.Diagnostics;

namespace evnobex
{
    public static class CommonFunction
    {
        /// <summary>
        /// Starts a program, or opens a document or an address with the program the system has for it.
        /// </summary>
        public static void LaunchProgram(string sPath, string sArguments)
        {
            try
            {
                Process.Start(sPath, sArguments);
            }
            catch (Win32Exception)
            {
                // Mono hands a document or an address to no opener: the system's opener (xdg-open) takes it.
                Process.Start("xdg-open", "\"" + sPath + "\"");
            }
        }
    }
}
