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
            Process.Start(sPath, sArguments);
        }
    }
}
