/*
 * Bridges a COM connection point to a .NET event. The constructor keeps the object's
 * IConnectionPointContainer, and the first ExecutionProgress subscription looks up the connection
 * point and starts a sink list. Each handler gets its own sink helper, advised on the connection
 * point, and the returned cookie is kept for unadvising. Add and remove both lock on this
 * instance. Removing the last sink releases the connection point, so the next add starts over
 * through Init.
 */
namespace SolleNex
{

internal sealed partial class __clsLINScriptInterpreter_EventProvider : __clsLINScriptInterpreter_Event, System.IDisposable
{
    private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
    private System.Collections.ArrayList m_aEventSinkHelpers;
    private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
    /// <summary>
    /// Called only from the add accessor while the lock is held. It looks up the connection point
    /// for the event interface given by the GUID and gives it a fresh, empty sink list.
    /// </summary>
    private void Init()
    {

        System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
        System.Guid guid = new System.Guid(new byte[] { 141, 13, 7, 81, 174, 251, 131, 67, 171, 161, 17, 184, 77, 228, 90, 233 });
        m_ConnectionPointContainer.FindConnectionPoint(ref guid, out pCP);
        m_ConnectionPoint = pCP;
        m_aEventSinkHelpers = new System.Collections.ArrayList();
    }

    public event __clsLINScriptInterpreter_ExecutionProgressEventHandler ExecutionProgress
    {
        add
        {
            __clsLINScriptInterpreter_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                sinkHelper = new __clsLINScriptInterpreter_SinkHelper();
                cookie = 0;
                // Unadvise accepts only the cookie returned here, so the cookie is stored on the
                // helper before the helper joins the list.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ExecutionProgressDelegate = value;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        remove
        {
            int i, cnt;
            __clsLINScriptInterpreter_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    cnt = m_aEventSinkHelpers.Count;
                    i = 0;
                    // Only the first sink whose delegate equals value is removed. Removing a
                    // handler that was never added changes nothing.
                    while (i < cnt)
                    {
                        sinkHelper = (__clsLINScriptInterpreter_SinkHelper)m_aEventSinkHelpers[i];
                        if (sinkHelper.m_ExecutionProgressDelegate != null
                            && sinkHelper.m_ExecutionProgressDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // cnt is the count before removal. With 2 sinks, one stays and the
                            // connection point is kept. When the last sink goes (cnt 1), the
                            // connection point is released and both fields are nulled, so a later
                            // add runs Init again.
                            if (cnt > 1)
                            {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        i = i + 1;
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
    }

    public __clsLINScriptInterpreter_EventProvider(object ContainerObject)
    {
        // The cast throws InvalidCastException when the object does not implement
        // IConnectionPointContainer.
        m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)ContainerObject;
    }

    public void Dispose()
    {
        ReleaseSinks();
        System.GC.SuppressFinalize(this);
    }
}
}
