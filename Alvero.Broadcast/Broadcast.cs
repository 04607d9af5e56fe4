/*
 * Delivers IBroadcast messages through a static multicast delegate, handing each message only to
 * handlers whose target object, an IReceiver, lists the message's Code in its Codes set. Codes is
 * an ArrayList that keeps each byte once. SendMsg walks the handler list in the opposite direction
 * on each call and unsubscribes any handler that throws. Every handler must be an instance method
 * on an IReceiver, because each delegate's Target is cast to that interface.
 */
using System;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.CompilerServices;

namespace Alvero.Broadcast {
    public class Codes : System.Collections.ArrayList {
        /// <summary>
        /// Linear scan; each stored item goes through Conversions.ToByte before comparing, so the
        /// list is expected to hold byte-convertible values.
        /// </summary>
        public bool Contains(byte code) {
            byte c;
            {
                int loopTo = base.Count - 1;
                for (int i = 0; i <= loopTo; i++) {
                    c = Conversions.ToByte(base[i]);
                    if (c == code)
                        return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Adds the byte only if absent and returns null rather than an index.
        /// </summary>
        public object Add(byte obj) {
            if (!Contains(obj))
                base.Add(obj);
            return default;
        }
    }

    public class Broadcaster {
        public delegate void OnMsgArrivedDel(IBroadcast obj);
        public static OnMsgArrivedDel onMsgArrived;
        public static void AddListener(OnMsgArrivedDel onMsgArrivedObj) {
            onMsgArrived += onMsgArrivedObj;
        }

        public static void RemoveListener(OnMsgArrivedDel onMsgArrivedObj) {
            onMsgArrived -= onMsgArrivedObj;
        }

        private Broadcaster() {
        }

        public static void SendMsg(IBroadcast obj) {
            SendMsg1(obj);
        }

        /// <summary>
        /// Starts false, so the first send runs last-to-first, the second first-to-last, and so on.
        /// </summary>
        private static bool forwardOrder;

        private static void SendMsg1(object obj) {
            var msg = (IBroadcast)obj;
            if (onMsgArrived is object) {
                // A snapshot taken before any handler runs, so RemoveListener inside the loops
                // does not change what is iterated.
                var l = onMsgArrived.GetInvocationList();
                if (forwardOrder) {
                    int loopTo = unchecked(l.Length) - 1;
                    for (int i = 0; i <= loopTo; i++) {
                        var receiver = (IReceiver)l[i].Target;
                        if (receiver.Receivers.Contains(msg.Code))
                        {
                            try
                            {
                                ((OnMsgArrivedDel)l[i]).Invoke(msg);
                            }
                            catch (Exception)
                            {
                                // The exception is swallowed and the failing handler is
                                // unsubscribed, so delivery to the remaining handlers continues.
                                RemoveListener((OnMsgArrivedDel)l[i]);
                            }
                        }
                    }

                    forwardOrder = false;
                }
                else {
                    {
                        int loopTo1 = unchecked(l.Length) - 1;
                        for (int i = loopTo1; i >= 0; i -= 1) {
                            var receiver = (IReceiver)l[i].Target;
                            if (receiver.Receivers.Contains(msg.Code))
                            {
                                try
                                {
                                    ((OnMsgArrivedDel)l[i]).Invoke(msg);
                                }
                                catch (Exception)
                                {
                                    RemoveListener((OnMsgArrivedDel)l[i]);
                                }
                            }
                        }
                    }

                    forwardOrder = true;
                }
            }
        }
    }

    public interface IBroadcast
    {
        byte Code { get; }
        byte MessageNumber { get; set; }
        byte[] Serialize();
    }

    public enum BroadcastCode : byte
    {
        Stock = 202,
        StockFastFeed = 203
    }

    public interface IReceiver
    {
        Codes Receivers { get; set; }
    }
}
