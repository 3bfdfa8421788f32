/*
 * Tests three wrapper assemblies without creating any COM control. Property tests write a StandIn
 * proxy into the wrapper's private ocx field, then check that sets land in its Values and gets
 * read from it. Event tests either build a multicaster around the wrapper and call its sink method
 * directly, or create an event provider by reflection around a StandInConnectionPoint and raise
 * the event on the sink it advised. Each test checks that the sender or argument arrives
 * unchanged.
 */
using System;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace AxWrappers.Tests
{
    /// <summary>
    /// 001_AxOWC: AxSpreadsheet forwards its properties and methods to the spreadsheet object, and
    /// its multicaster passes the object's events to the wrapper's own events.
    /// </summary>
    public class AxOWCTests
    {
        [Fact]
        public void SpreadsheetPropertyPassesThroughToObject()
        {
            var ax = new AxOWC.AxSpreadsheet();
            // No control is attached yet, so ocx is still empty and the test expects the wrapper
            // to refuse the read with InvalidActiveXStateException.
            Assert.Throws<AxHost.InvalidActiveXStateException>(() => ax.DisplayGridlines);
            var obj = new StandIn<OWC.IWebCalc>();
            obj.AttachTo(ax);

            ax.DisplayGridlines = true;
            ax.CtlRightToLeft = true;
            ax.get_Range("A1");

            Assert.Equal(true, obj.Values["DisplayGridlines"]);
            Assert.True(ax.DisplayGridlines);
            // The wrapper's CtlRightToLeft is recorded under RightToLeft, the name of the object's
            // accessor after StandIn strips "set_".
            Assert.Equal(true, obj.Values["RightToLeft"]);
            var range = obj.Calls.Find(c => c.Item1 == "get_Range");
            // Only "A1" was passed, so the recorded second argument being Missing.Value shows the
            // wrapper fills the omitted optional parameter itself.
            Assert.Equal(new object[] { "A1", Missing.Value }, range.Item2);
        }

        [Fact]
        public void SpreadsheetEventReachesHandlerThroughMulticaster()
        {
            var ax = new AxOWC.AxSpreadsheet();
            // The proxy is used only as an identity, so Assert.Same can prove the multicaster
            // passes the same reference on.
            var info = new StandIn<OWC.SpreadsheetEventInfo>().Object;
            object sender = null;
            AxOWC.IWebCalcEventSink_ChangeEvent args = null;
            ax.Change += (s, e) => { sender = s; args = e; };

            OWC.IWebCalcEventSink sink = new AxOWC.AxSpreadsheetEventMulticaster(ax);
            sink.Change(info);

            Assert.Same(ax, sender);
            Assert.Same(info, args.eventInfo);
        }
    }

    /// <summary>
    /// 008_OWC: the event providers advise a sink helper on the object's connection point, and the
    /// helper hands each event to the handler that was added.
    /// </summary>
    public class OWCTests
    {
        static object Provider(string name, StandInConnectionPoint cp)
        {
            // throwOnError is true, so a mistyped provider name fails here instead of handing null
            // to CreateInstance.
            var type = typeof(OWC.IWebCalc).Assembly.GetType("OWC." + name, true);
            return Activator.CreateInstance(type, new object[] { cp });
        }

        [Fact]
        public void PivotEventReachesHandlerThroughProvider()
        {
            var cp = new StandInConnectionPoint();
            var provider = Provider("IPivotControlEvents_EventProvider", cp);
            OWC.PivotQueryReasonEnum? reason = null;
            // Adding the handler makes the provider advise its sink on cp, so that sink becomes
            // Sinks[0] and raising Query on it reaches the lambda.
            provider.GetType().GetMethod("add_Query").Invoke(provider, new object[] {
                new OWC.IPivotControlEvents_QueryEventHandler(r => reason = r) });

            ((OWC.IPivotControlEvents)cp.Sinks[0]).Query(OWC.PivotQueryReasonEnum.plQueryReasonSortOnChange);

            // Iid holds whatever interface id the provider passed to FindConnectionPoint.
            Assert.Equal(new Guid("2BAEA5A0-9F43-11D1-8F0C-00600893B533"), cp.Iid);
            Assert.Equal(OWC.PivotQueryReasonEnum.plQueryReasonSortOnChange, reason);
            ((IDisposable)provider).Dispose();
        }

        [Fact]
        public void DataPageHandlerOutValueReachesObject()
        {
            var cp = new StandInConnectionPoint();
            var provider = Provider("_DPDataEvt_EventProvider", cp);
            var connection = new object();
            provider.GetType().GetMethod("add_GetSharedConnectionObject").Invoke(provider, new object[] {
                new OWC._DPDataEvt_GetSharedConnectionObjectEventHandler((string cs, out object c) => c = cs == "Provider=x" ? connection : null) });

            object received;
            ((OWC._DPDataEvt)cp.Sinks[0]).GetSharedConnectionObject("Provider=x", out received);
            bool persist;
            ((OWC._DPDataEvt)cp.Sinks[0]).PersistPassword(out persist);

            Assert.Same(connection, received);
            // No PersistPassword handler was added, so the expected out value is false, the
            // default.
            Assert.False(persist);
        }
    }

    /// <summary>
    /// 015_AxTDCLib: AxCTDCCtl forwards its properties to the Tabular Data Control, and its
    /// multicaster passes onreadystatechange to the wrapper's event.
    /// </summary>
    public class AxTDCLibTests
    {
        [Fact]
        public void TdcPropertyPassesThroughToObject()
        {
            var ax = new AxTDCLib.AxCTDCCtl();
            Assert.Throws<AxHost.InvalidActiveXStateException>(() => ax.DataURL);
            var obj = new StandIn<TDCLib.ITDCCtl>();
            obj.AttachTo(ax);

            ax.DataURL = "clientes.csv";
            ax.UseHeader = true;
            // Written straight into Values, so reading ax.ReadyState must go through the object's
            // getter to return 4.
            obj.Values["ReadyState"] = 4;

            Assert.Equal("clientes.csv", obj.Values["DataURL"]);
            Assert.Equal(true, obj.Values["UseHeader"]);
            Assert.Equal(4, ax.ReadyState);
        }

        [Fact]
        public void TdcEventReachesHandlerThroughMulticaster()
        {
            var ax = new AxTDCLib.AxCTDCCtl();
            object sender = null;
            ax.onreadystatechange += (s, e) => sender = s;

            // The multicaster is built directly, with no connection point, and must report the
            // wrapper it wraps as sender.
            TDCLib.ITDCCtlEvents sink = new AxTDCLib.AxCTDCCtlEventMulticaster(ax);
            sink.onreadystatechange();

            Assert.Same(ax, sender);
        }
    }
}
