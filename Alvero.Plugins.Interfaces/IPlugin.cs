/*
 * Contract for a named plugin that asks its host for data through an event.
 */
namespace Alvero.Plugins.Interfaces
{
    public interface IPlugin
    {
        string PluginName {
            get;
            set;
        }

        event IPlugin.RequestDataEventHandler RequestData;

        public delegate void RequestDataEventHandler(byte msgNumber, IPluginUpdate obj);
    }
}
