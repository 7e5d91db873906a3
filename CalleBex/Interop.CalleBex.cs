/*
 * Bridges a COM connection point to a .NET event by wrapping each LoginStatus subscriber in its
 * own sink helper, advising it on the connection point and keeping the returned cookie so that
 * helper can later be unadvised. The connection point is looked up from the container passed to
 * the constructor on the first subscription. It is released again once the last subscriber is
 * removed, so a later subscription starts over through Init. Both accessors lock on the provider
 * instance so the helper list and the connection point change together.
 */
#pragma warning disable 1591

namespace CalleBex
{
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// _cLoginLevelInfo Event Sink Event Interface
    /// </summary>
    internal interface __cLoginLevelInfo_Event
    {
        
        /// <summary>
        /// _cLoginLevelInfo Event Sink event
        /// </summary>
        event __cLoginLevelInfo_LoginStatusEventHandler LoginStatus;
    }

    /// <summary>
    /// _cLoginLevelInfo Event Provider implementation
    /// </summary>
    [System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.LinkDemand, Name="FullTrust")]
    internal sealed partial class __cLoginLevelInfo_EventProvider : __cLoginLevelInfo_Event, IDisposable
    {
        
        /// <summary>
        /// Set once by the constructor; the object it receives must implement
        /// IConnectionPointContainer or the cast throws.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds one sink helper per subscription, in subscription order; it is null before the
        /// first add and again after the last remove.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Must run before Advise: asks the container for the connection point of the interface ID
        /// below and starts an empty helper list, replacing any earlier one.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tmpConnectionPoint = null;
            System.Guid tmpIID = new System.Guid(0x70AD3B83, 0x6AAC, 0x4437, 0x95, 0x36, 0x41, 0x40, 0xA2, 0xBD, 0x55, 0xF7);
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(tmpConnectionPoint));
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        public event __cLoginLevelInfo_LoginStatusEventHandler LoginStatus
        {
            [System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name="FullTrust")]
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    // The connection point is null both before the first subscription and after
                    // the last removal, so Init runs again in either case.
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    __cLoginLevelInfo_SinkHelper tmpSinkHelper = new __cLoginLevelInfo_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(tmpSinkHelper, out pdwCookie);
                    // The cookie is kept so remove can pass it to Unadvise. The helper joins the
                    // list only after Advise returns, so a throwing Advise leaves the list
                    // unchanged.
                    tmpSinkHelper.m_dwCookie = pdwCookie;
                    tmpSinkHelper.m_LoginStatusDelegate = value;
                    this.m_aEventSinkHelpers.Add(tmpSinkHelper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            [System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name="FullTrust")]
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int tmpIndex = 0;
                        int tmpCount = this.m_aEventSinkHelpers.Count;
                        while ((tmpIndex < tmpCount))
                        {
                            __cLoginLevelInfo_SinkHelper tmpSinkHelper = ((__cLoginLevelInfo_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                            // Only the first helper whose delegate equals value is removed, and an
                            // unmatched value changes nothing. A handler added twice therefore
                            // needs two removes.
                            if (((tmpSinkHelper.m_LoginStatusDelegate != null) 
                                        && tmpSinkHelper.m_LoginStatusDelegate.Equals(value)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                                this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                                // tmpCount was read before RemoveAt, so 1 means the list is now
                                // empty. For example, with a single subscriber the count is 1, and
                                // the connection point is released and nulled here.
                                if ((tmpCount == 1))
                                {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            tmpIndex = (tmpIndex + 1);
                        }
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        public __cLoginLevelInfo_EventProvider(object transparentProxy)
        {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(transparentProxy));
        }
        
        [System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name="FullTrust")]
        public void Dispose()
        {
            // Runs Object.Finalize on this instance through reflection, then suppresses the
            // finalizer so it is not called again.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}
#pragma warning restore 1591
