/*
 * The tests build the provider through reflection and give it a fake container that is also its
 * own connection point. They subscribe handlers, fire progress at each advised sink, and check
 * which cookies the provider unadvises.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using SolleNex;
using Xunit;

// The event provider that the event interface's ComEventInterface attribute joins, driven through
// a connection point of the test's own that records what is advised and unadvised.
public class EventProviderTests
{
    /// <summary>
    /// FindConnectionPoint hands back this same object, and Asked keeps the requested guid so a
    /// test can compare it with the source interface's GUID.
    /// </summary>
    private sealed class ConnectionPoint : IConnectionPointContainer, IConnectionPoint
    {
        public Guid Asked;
        public readonly Dictionary<int, __clsLINScriptInterpreter> Sinks = new Dictionary<int, __clsLINScriptInterpreter>();
        public readonly List<int> Unadvised = new List<int>();
        /// <summary>
        /// Cookies start at 1 and rise with each Advise, so the first handler added gets 1 and the
        /// second gets 2.
        /// </summary>
        private int nextCookie = 1;

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            Asked = riid;
            ppCP = this;
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            pdwCookie = nextCookie++;
            // The cast requires each advised sink to implement the source interface, which the
            // provider's sink helper does.
            Sinks[pdwCookie] = (__clsLINScriptInterpreter)pUnkSink;
        }

        public void Unadvise(int dwCookie)
        {
            Unadvised.Add(dwCookie);
            Sinks.Remove(dwCookie);
        }

        // What the native interpreter does when a script advances.
        public void Fire(int codePos)
        {
            // The loop runs over a copy, so a handler that unsubscribes while it runs does not
            // change the dictionary being enumerated.
            foreach (var sink in new List<__clsLINScriptInterpreter>(Sinks.Values))
            {
                sink.ExecutionProgress(codePos);
            }
        }

        /// <summary>
        /// These members throw, and the provider's add, remove and release paths shown never call
        /// them.
        /// </summary>
        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotImplementedException(); }
        public void GetConnectionInterface(out Guid pIID) { throw new NotImplementedException(); }
        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { throw new NotImplementedException(); }
        public void EnumConnections(out IEnumConnections ppEnum) { throw new NotImplementedException(); }
    }

    private static __clsLINScriptInterpreter_Event Provider(ConnectionPoint point)
    {
        var join = typeof(__clsLINScriptInterpreter_Event).GetCustomAttribute<ComEventInterfaceAttribute>();
        Assert.Equal(typeof(__clsLINScriptInterpreter), join.SourceInterface);
        // NonPublic is included because the provider class is internal. The point is passed as the
        // container object, which the constructor casts.
        return (__clsLINScriptInterpreter_Event)Activator.CreateInstance(join.EventProvider,
            BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, new object[] { point }, null);
    }

    [Fact]
    public void AddAdvisesTheSourceInterfaceAndDeliversProgress()
    {
        var point = new ConnectionPoint();
        var seen = new List<int>();
        Provider(point).ExecutionProgress += seen.Add;
        point.Fire(7);
        Assert.Equal(typeof(__clsLINScriptInterpreter).GUID, point.Asked);
        Assert.Equal(new[] { 7 }, seen);
    }

    [Fact]
    public void RemovingOneOfTwoUnadvisesOnlyItsSink()
    {
        var point = new ConnectionPoint();
        var first = new List<int>();
        var second = new List<int>();
        var provider = Provider(point);
        provider.ExecutionProgress += first.Add;
        provider.ExecutionProgress += second.Add;
        provider.ExecutionProgress -= first.Add;
        point.Fire(3);
        // Only cookie 1, which belongs to the first handler, is unadvised.
        Assert.Equal(new[] { 1 }, point.Unadvised);
        Assert.Empty(first);
        Assert.Equal(new[] { 3 }, second);
    }

    [Fact]
    public void RemovingAnUnknownHandlerChangesNothing()
    {
        var point = new ConnectionPoint();
        var seen = new List<int>();
        var provider = Provider(point);
        provider.ExecutionProgress += seen.Add;
        // A new list's Add delegate has a different target, so it equals no stored delegate and
        // matches nothing.
        provider.ExecutionProgress -= new List<int>().Add;
        point.Fire(5);
        Assert.Empty(point.Unadvised);
        Assert.Equal(new[] { 5 }, seen);
    }

    [Fact]
    public void DisposeUnadvisesEverySink()
    {
        var point = new ConnectionPoint();
        var provider = Provider(point);
        provider.ExecutionProgress += new List<int>().Add;
        provider.ExecutionProgress += new List<int>().Add;
        ((IDisposable)provider).Dispose();
        // ReleaseSinks unadvises in the order the handlers were added.
        Assert.Equal(new[] { 1, 2 }, point.Unadvised);
    }
}
