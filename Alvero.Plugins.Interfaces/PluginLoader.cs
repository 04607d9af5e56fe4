/*
 * Creates a temporary application domain, loads PluginFinder into it from
 * Alvero.Plugins.Interfaces.dll, and searches the application's startup folder for plugin types.
 * On error, a message box shows the exception and the list returned is empty.
 */
using System;
using System.Windows.Forms;

namespace Alvero.Plugins.Interfaces
{
    public class PluginLoader
    {
        public System.Collections.ArrayList FindPlugins()
        {
            AppDomain domain = null;
            System.Collections.ArrayList types = new System.Collections.ArrayList();
            try
            {
                domain = AppDomain.CreateDomain("Pluginx");
                PluginFinder pf = (PluginFinder)domain.CreateInstanceFromAndUnwrap("Alvero.Plugins.Interfaces.dll", "Alvero.Plugins.Interfaces.PluginFinder");
                types = pf.SearchPath(Application.StartupPath);
            }
            catch (Exception ex)
            {
                MessageBox.Show("Find addins error : " + ex.ToString());
            }
            finally
            {
                // Unloading in finally runs even when the search fails.
                AppDomain.Unload(domain);
            }
            return types;
        }
    }
}
