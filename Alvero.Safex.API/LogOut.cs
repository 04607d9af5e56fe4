/*
 * Represents a log-out request that carries only its message number, and Read and Write consume
 * and emit no payload bytes.
 */
namespace Alvero.Safex.API
{
	using System.IO;

	public class LogOut : IMessage
	{
		private SafexMessageNumber messagenumber;
		public SafexMessageNumber MessageNumber { get { return messagenumber; } set { messagenumber = value; } }

	
		public LogOut()
		{
			messagenumber = SafexMessageNumber.LogOut;
		}



		public void Write(System.IO.BinaryWriter bw)
		{
		}

		public void Read(System.IO.BinaryReader br)
		{
		}
	}
}
