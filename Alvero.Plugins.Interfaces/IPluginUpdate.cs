/*
 * Receiver of broadcast data that also reports its own initial data.
 */
using Alvero.Broadcast;

namespace Alvero.Plugins.Interfaces
{
    public interface IPluginUpdate
    {
        void UpdateData(IBroadcast data);
        InitData Init();
    }
}
