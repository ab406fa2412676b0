/*
 * Detaches every progress sink when the provider is disposed or finalized, under the same lock on
 * the instance that the event accessors take.
 */
namespace SolleNex
{

internal sealed partial class __clsLINScriptInterpreter_EventProvider
{
    ~__clsLINScriptInterpreter_EventProvider()
    {
        ReleaseSinks();
    }

    /// <summary>
    /// Unadvises every sink still attached and releases the connection point.
    /// </summary>
    private void ReleaseSinks()
    {
        bool lockTaken = false;
        try
        {
            System.Threading.Monitor.Enter(this, ref lockTaken);
            // A null connection point means nobody has subscribed yet, or removing the last
            // subscriber already released it, so there is nothing to unadvise.
            if (m_ConnectionPoint == null)
            {
                return;
            }
            foreach (__clsLINScriptInterpreter_SinkHelper sinkHelper in m_aEventSinkHelpers)
            {
                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
            }
            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
        }
        catch (System.Exception)
        {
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
}
