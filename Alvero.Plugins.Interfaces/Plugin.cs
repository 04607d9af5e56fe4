/*
 * Windows Forms user control base that stores the plugin name and raises RequestData when asked.
 */
namespace Alvero.Plugins.Interfaces
{
    public class Plugin : System.Windows.Forms.UserControl, IPlugin
    {
        private string _name;

        public event IPlugin.RequestDataEventHandler RequestData;

        public string PluginName
        {
            get
            {
                return _name;
            }
            set
            {
                _name = value;
            }
        }

        public void RaiseRequestData(byte msgNumber, IPluginUpdate obj)
        {
            // The local copy keeps the null check and the call on the same delegate; with no
            // subscribers the call is skipped.
            IPlugin.RequestDataEventHandler handler = RequestData;
            if (handler != null)
            {
                handler(msgNumber, obj);
            }
        }
    }
}
