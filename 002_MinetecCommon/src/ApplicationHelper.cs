/*
 * Reports design mode by checking whether the current process is named devenv.
 */
namespace Minetec.Common
{
    public class ApplicationHelper
    {
        public static bool DesignMode
        {
            get { return System.Diagnostics.Process.GetCurrentProcess().ProcessName == "devenv"; }
        }
    }
}
