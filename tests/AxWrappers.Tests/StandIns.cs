using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices.ComTypes;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;

namespace AxWrappers.Tests
{
    /// <summary>
    /// Stand-in for an ActiveX object behind interface T (the control itself cannot be created
    /// without COM): keeps what is set on its properties, hands it back on get, and records every
    /// call with its arguments.
    /// </summary>
    public class StandIn<T> : RealProxy
    {
        public readonly Dictionary<string, object> Values = new Dictionary<string, object>();
        public readonly List<Tuple<string, object[]>> Calls = new List<Tuple<string, object[]>>();
        public readonly T Object;

        public StandIn() : base(typeof(T)) { Object = (T)GetTransparentProxy(); }

        public override IMessage Invoke(IMessage msg)
        {
            var call = (IMethodCallMessage)msg;
            var name = call.MethodName;
            Calls.Add(Tuple.Create(name, call.Args));
            object result = null;
            if (name.StartsWith("set_")) Values[name.Substring(4)] = call.Args[0];
            if (name.StartsWith("get_")) Values.TryGetValue(name.Substring(4), out result);
            return new ReturnMessage(result, null, 0, call.LogicalCallContext, call);
        }

        /// <summary>
        /// Puts the stand-in where AttachInterfaces would put the control's interface: the
        /// wrapper's private ocx field (Mono never attaches the control).
        /// </summary>
        public void AttachTo(System.Windows.Forms.AxHost wrapper)
        {
            wrapper.GetType().GetField("ocx", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(wrapper, Object);
        }
    }

    /// <summary>
    /// Stand-in for a COM object's connection point: remembers the sinks advised on it, so a test
    /// can raise the object's events on them.
    /// </summary>
    public class StandInConnectionPoint : IConnectionPointContainer, IConnectionPoint
    {
        public Guid Iid;
        public readonly List<object> Sinks = new List<object>();

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP) { Iid = riid; ppCP = this; }
        public void Advise(object pUnkSink, out int pdwCookie) { Sinks.Add(pUnkSink); pdwCookie = Sinks.Count; }
        public void Unadvise(int dwCookie) { Sinks[dwCookie - 1] = null; }
        public void GetConnectionInterface(out Guid pIID) { pIID = Iid; }
        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { ppCPC = this; }
        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotSupportedException(); }
        public void EnumConnections(out IEnumConnections ppEnum) { throw new NotSupportedException(); }
    }
}
