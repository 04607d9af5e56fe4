/*
 * Holds a broadcast code together with an IPluginUpdate reference.
 */
namespace Alvero.Plugins.Interfaces
{
    public class InitData
    {
        public Alvero.Broadcast.Codes Msg;
        public IPluginUpdate Ref;
    }
}
