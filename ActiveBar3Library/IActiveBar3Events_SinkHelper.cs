/*
 * Passes the IActiveBar3Events interface calls on to managed delegates. Each interface method
 * reads one public delegate field whose signature matches its own. If the field holds a handler,
 * the method calls it with the same arguments in the same order. If the field is null, the event
 * is dropped and any by-reference arguments go back unchanged. The constructor is internal, so
 * only code in this assembly can create an instance. The delegate fields and m_dwCookie are public
 * and are set from outside, and the class keeps no other state.
 */
using System.Diagnostics.CodeAnalysis;
using System.Runtime.InteropServices;

namespace ActiveBar3Library;

/// <summary>
/// FHidden hides the class in type-library browsers. ClassInterfaceType.None means COM gets no
/// generated class interface, so COM clients reach the object only through the implemented
/// IActiveBar3Events methods below.
/// </summary>
[TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
public sealed class IActiveBar3Events_SinkHelper : IActiveBar3Events
{
    /// <summary>
    /// Public int that the constructor sets to zero; no method in this class reads or changes it
    /// afterward, so any other value comes from code outside the class.
    /// </summary>
    public int m_dwCookie;

    /// <summary>
    /// Each delegate field pairs with the interface method of the same event name and stays null
    /// until a handler is assigned. Delegates are multicast, so a field built up with += calls
    /// every combined handler in order on each event. If one handler throws, the later ones do not
    /// run, and the exception leaves the forwarding method.
    /// </summary>
    public IActiveBar3Events_WhatsThisHelpEventHandler m_WhatsThisHelpDelegate;

    public IActiveBar3Events_CustomizeHelpEventHandler m_CustomizeHelpDelegate;

    public IActiveBar3Events__ToolKeyDownEventHandler m__ToolKeyDownDelegate;

    public IActiveBar3Events__ToolKeyUpEventHandler m__ToolKeyUpDelegate;

    public IActiveBar3Events_ClickEventHandler m_ClickDelegate;

    public IActiveBar3Events_DblClickEventHandler m_DblClickDelegate;

    public IActiveBar3Events_CustomizeToolClickEventHandler m_CustomizeToolClickDelegate;

    public IActiveBar3Events__ToolKeyPressEventHandler m__ToolKeyPressDelegate;

    public IActiveBar3Events__ToolComboCloseEventHandler m__ToolComboCloseDelegate;

    public IActiveBar3Events_ToolKeyDownEventHandler m_ToolKeyDownDelegate;

    public IActiveBar3Events_ToolKeyUpEventHandler m_ToolKeyUpDelegate;

    public IActiveBar3Events_ToolKeyPressEventHandler m_ToolKeyPressDelegate;

    public IActiveBar3Events_ToolComboCloseEventHandler m_ToolComboCloseDelegate;

    public IActiveBar3Events_QueryUnloadEventHandler m_QueryUnloadDelegate;

    public IActiveBar3Events_NavBarCustomizeEventHandler m_NavBarCustomizeDelegate;

    public IActiveBar3Events_CustomizeLargeIconChangeEventHandler m_CustomizeLargeIconChangeDelegate;

    public IActiveBar3Events_CustomizeToolAddedEventHandler m_CustomizeToolAddedDelegate;

    public IActiveBar3Events_ToolClickEventHandler m_ToolClickDelegate;

    public IActiveBar3Events_ResetEventHandler m_ResetDelegate;

    public IActiveBar3Events_NewToolbarEventHandler m_NewToolbarDelegate;

    public IActiveBar3Events_ComboDropEventHandler m_ComboDropDelegate;

    public IActiveBar3Events_ComboSelChangeEventHandler m_ComboSelChangeDelegate;

    public IActiveBar3Events_TextChangeEventHandler m_TextChangeDelegate;

    public IActiveBar3Events_BandOpenEventHandler m_BandOpenDelegate;

    public IActiveBar3Events_BandCloseEventHandler m_BandCloseDelegate;

    public IActiveBar3Events_ToolDblClickEventHandler m_ToolDblClickDelegate;

    public IActiveBar3Events_BandMoveEventHandler m_BandMoveDelegate;

    public IActiveBar3Events_BandResizeEventHandler m_BandResizeDelegate;

    public IActiveBar3Events_ErrorEventHandler m_ErrorDelegate;

    public IActiveBar3Events_DataReadyEventHandler m_DataReadyDelegate;

    public IActiveBar3Events_MouseEnterEventHandler m_MouseEnterDelegate;

    public IActiveBar3Events_MouseExitEventHandler m_MouseExitDelegate;

    public IActiveBar3Events_MenuItemEnterEventHandler m_MenuItemEnterDelegate;

    public IActiveBar3Events_MenuItemExitEventHandler m_MenuItemExitDelegate;

    public IActiveBar3Events_KeyDownEventHandler m_KeyDownDelegate;

    public IActiveBar3Events_KeyUpEventHandler m_KeyUpDelegate;

    public IActiveBar3Events_ChildBandChangeEventHandler m_ChildBandChangeDelegate;

    public IActiveBar3Events_CustomizeBeginEventHandler m_CustomizeBeginDelegate;

    public IActiveBar3Events_FileDropEventHandler m_FileDropDelegate;

    public IActiveBar3Events_CustomizeEndEventHandler m_CustomizeEndDelegate;

    public IActiveBar3Events_MouseDownEventHandler m_MouseDownDelegate;

    public IActiveBar3Events_MouseMoveEventHandler m_MouseMoveDelegate;

    public IActiveBar3Events_MouseUpEventHandler m_MouseUpDelegate;

    public IActiveBar3Events_ResizeEventHandler m_ResizeDelegate;

    public IActiveBar3Events_BandDockEventHandler m_BandDockDelegate;

    public IActiveBar3Events_BandUndockEventHandler m_BandUndockDelegate;

    public IActiveBar3Events_ToolResetEventHandler m_ToolResetDelegate;

    public IActiveBar3Events_ToolGotFocusEventHandler m_ToolGotFocusDelegate;

    public IActiveBar3Events_ToolLostFocusEventHandler m_ToolLostFocusDelegate;

    public void WhatsThisHelp([In, MarshalAs(UnmanagedType.Interface)] Band a, [In, MarshalAs(UnmanagedType.Interface)] Tool b,
        [In] int c)
    {
        // This null check is the only guard in each forwarding method: with no handler assigned,
        // the COM call returns at once and does nothing.
        if (m_WhatsThisHelpDelegate != null)
        {
            m_WhatsThisHelpDelegate(a, b, c);
            return;
        }
    }

    public void CustomizeHelp([In] short a)
    {
        if (m_CustomizeHelpDelegate != null)
        {
            m_CustomizeHelpDelegate(a);
            return;
        }
    }

    /// <summary>
    /// This underscore-prefixed event has its own field, separate from ToolKeyDown's, and takes two
    /// short values with no Tool argument.
    /// </summary>
    public void _ToolKeyDown([In] short a, [In] short b)
    {
        if (m__ToolKeyDownDelegate != null)
        {
            m__ToolKeyDownDelegate(a, b);
            return;
        }
    }

    /// <summary>
    /// Unlike ToolKeyUp, both short values here are plain copies, so nothing the handler does to
    /// them reaches the caller.
    /// </summary>
    public void _ToolKeyUp([In, MarshalAs(UnmanagedType.Interface)] Tool a, [In] short b, [In] short c)
    {
        if (m__ToolKeyUpDelegate != null)
        {
            m__ToolKeyUpDelegate(a, b, c);
            return;
        }
    }

    public void Click()
    {
        if (m_ClickDelegate != null)
        {
            m_ClickDelegate();
            return;
        }
    }

    public void DblClick()
    {
        if (m_DblClickDelegate != null)
        {
            m_DblClickDelegate();
            return;
        }
    }

    public void CustomizeToolClick([In, MarshalAs(UnmanagedType.Interface)] Tool a)
    {
        if (m_CustomizeToolClickDelegate != null)
        {
            m_CustomizeToolClickDelegate(a);
            return;
        }
    }

    public void _ToolKeyPress([In, MarshalAs(UnmanagedType.Interface)] Tool a, [In] int b)
    {
        if (m__ToolKeyPressDelegate != null)
        {
            m__ToolKeyPressDelegate(a, b);
            return;
        }
    }

    public void _ToolComboClose([In, MarshalAs(UnmanagedType.Interface)] Tool a)
    {
        if (m__ToolComboCloseDelegate != null)
        {
            m__ToolComboCloseDelegate(a);
            return;
        }
    }

    /// <summary>
    /// The handler receives b by reference and c as a copy; b carries only the In attribute, while
    /// ToolKeyPress marks its by-reference argument In and Out.
    /// </summary>
    public void ToolKeyDown([In, MarshalAs(UnmanagedType.Interface)] Tool a, [In] ref short b, [In] short c)
    {
        if (m_ToolKeyDownDelegate != null)
        {
            m_ToolKeyDownDelegate(a, ref b, c);
            return;
        }
    }

    public void ToolKeyUp([In, MarshalAs(UnmanagedType.Interface)] Tool a, [In] ref short b, [In] short c)
    {
        if (m_ToolKeyUpDelegate != null)
        {
            m_ToolKeyUpDelegate(a, ref b, c);
            return;
        }
    }

    /// <summary>
    /// In and Out on b mean a value written by the handler is marshaled back to the COM caller;
    /// with no handler, b returns as it came in.
    /// </summary>
    public void ToolKeyPress([In, MarshalAs(UnmanagedType.Interface)] Tool a, [In, Out] ref int b)
    {
        if (m_ToolKeyPressDelegate != null)
        {
            m_ToolKeyPressDelegate(a, ref b);
            return;
        }
    }

    public void ToolComboClose([In, MarshalAs(UnmanagedType.Interface)] Tool a)
    {
        if (m_ToolComboCloseDelegate != null)
        {
            m_ToolComboCloseDelegate(a);
            return;
        }
    }

    /// <summary>
    /// The handler takes a as an out parameter, so it must assign it and cannot read the incoming
    /// value. Whatever it writes replaces a and returns to the caller through In and Out. For
    /// example, if the caller passes 0 and the handler sets 1, the caller reads back 1. With no
    /// handler, a stays as received.
    /// </summary>
    public void QueryUnload([In, Out] ref short a)
    {
        if (m_QueryUnloadDelegate != null)
        {
            m_QueryUnloadDelegate(out a);
            return;
        }
    }

    public void NavBarCustomize([In, MarshalAs(UnmanagedType.Interface)] Band a)
    {
        if (m_NavBarCustomizeDelegate != null)
        {
            m_NavBarCustomizeDelegate(a);
            return;
        }
    }

    /// <summary>
    /// ReturnBool is marshaled as a COM interface, so the handler gets a reference to the same
    /// object the caller passed, not a bool value.
    /// </summary>
    public void CustomizeLargeIconChange([In, MarshalAs(UnmanagedType.Interface)] ReturnBool a)
    {
        if (m_CustomizeLargeIconChangeDelegate != null)
        {
            m_CustomizeLargeIconChangeDelegate(a);
            return;
        }
    }

    public void CustomizeToolAdded([In, MarshalAs(UnmanagedType.Interface)] Band a, [In, MarshalAs(UnmanagedType.Interface)] Tool b)
    {
        if (m_CustomizeToolAddedDelegate != null)
        {
            m_CustomizeToolAddedDelegate(a, b);
            return;
        }
    }

    public void ToolClick([In, MarshalAs(UnmanagedType.Interface)] Tool a)
    {
        if (m_ToolClickDelegate != null)
        {
            m_ToolClickDelegate(a);
            return;
        }
    }

    /// <summary>
    /// Without MarshalAs, a string parameter on a COM interface method marshals as BSTR by default,
    /// the same as the explicit BStr attributes on Error and FileDrop.
    /// </summary>
    public void Reset([In] string a)
    {
        if (m_ResetDelegate != null)
        {
            m_ResetDelegate(a);
            return;
        }
    }

    /// <summary>
    /// As with ReturnBool, the handler receives the caller's ReturnString object by interface
    /// reference.
    /// </summary>
    public void NewToolbar([In, MarshalAs(UnmanagedType.Interface)] ReturnString a)
    {
        if (m_NewToolbarDelegate != null)
        {
            m_NewToolbarDelegate(a);
            return;
        }
    }

    public void ComboDrop([In, MarshalAs(UnmanagedType.Interface)] Tool a)
    {
        if (m_ComboDropDelegate != null)
        {
            m_ComboDropDelegate(a);
            return;
        }
    }

    public void ComboSelChange([In, MarshalAs(UnmanagedType.Interface)] Tool a)
    {
        if (m_ComboSelChangeDelegate != null)
        {
            m_ComboSelChangeDelegate(a);
            return;
        }
    }

    public void TextChange([In, MarshalAs(UnmanagedType.Interface)] Tool a)
    {
        if (m_TextChangeDelegate != null)
        {
            m_TextChangeDelegate(a);
            return;
        }
    }

    /// <summary>
    /// The band comes first, then the ReturnBool object, both as interface references in the order
    /// the caller gave them.
    /// </summary>
    public void BandOpen([In, MarshalAs(UnmanagedType.Interface)] Band a, [In, MarshalAs(UnmanagedType.Interface)] ReturnBool b)
    {
        if (m_BandOpenDelegate != null)
        {
            m_BandOpenDelegate(a, b);
            return;
        }
    }

    public void BandClose([In, MarshalAs(UnmanagedType.Interface)] Band a)
    {
        if (m_BandCloseDelegate != null)
        {
            m_BandCloseDelegate(a);
            return;
        }
    }

    public void ToolDblClick([In, MarshalAs(UnmanagedType.Interface)] Tool a)
    {
        if (m_ToolDblClickDelegate != null)
        {
            m_ToolDblClickDelegate(a);
            return;
        }
    }

    public void BandMove([In, MarshalAs(UnmanagedType.Interface)] Band a)
    {
        if (m_BandMoveDelegate != null)
        {
            m_BandMoveDelegate(a);
            return;
        }
    }

    /// <summary>
    /// b and c are object values passed by reference, which COM interop marshals as VARIANT; the
    /// handler gets them by ref, while d and e arrive as int copies.
    /// </summary>
    public void BandResize([In, MarshalAs(UnmanagedType.Interface)] Band a, [In] ref object b, [In] ref object c, [In] int d, [In] int e)
    {
        if (m_BandResizeDelegate != null)
        {
            m_BandResizeDelegate(a, ref b, ref c, d, e);
            return;
        }
    }

    /// <summary>
    /// All seven arguments pass through in their original order. d and e arrive as BSTR strings,
    /// and b and g arrive as ReturnString and ReturnBool interface references that the handler
    /// shares with the caller.
    /// </summary>
    public void Error([In] short a, [In, MarshalAs(UnmanagedType.Interface)] ReturnString b, [In] int c,
        [In, MarshalAs(UnmanagedType.BStr)] string d, [In, MarshalAs(UnmanagedType.BStr)] string e, [In] int f,
        [In, MarshalAs(UnmanagedType.Interface)] ReturnBool g)
    {
        if (m_ErrorDelegate != null)
        {
            m_ErrorDelegate(a, b, c, d, e, f, g);
            return;
        }
    }

    /// <summary>
    /// Events without arguments, such as this one, Click, DblClick and CustomizeBegin, only call
    /// the handler when one is set.
    /// </summary>
    public void DataReady()
    {
        if (m_DataReadyDelegate != null)
        {
            m_DataReadyDelegate();
            return;
        }
    }

    public void MouseEnter([In, MarshalAs(UnmanagedType.Interface)] Tool a)
    {
        if (m_MouseEnterDelegate != null)
        {
            m_MouseEnterDelegate(a);
            return;
        }
    }

    public void MouseExit([In, MarshalAs(UnmanagedType.Interface)] Tool a)
    {
        if (m_MouseExitDelegate != null)
        {
            m_MouseExitDelegate(a);
            return;
        }
    }

    public void MenuItemEnter([In, MarshalAs(UnmanagedType.Interface)] Tool a)
    {
        if (m_MenuItemEnterDelegate != null)
        {
            m_MenuItemEnterDelegate(a);
            return;
        }
    }

    public void MenuItemExit([In, MarshalAs(UnmanagedType.Interface)] Tool a)
    {
        if (m_MenuItemExitDelegate != null)
        {
            m_MenuItemExitDelegate(a);
            return;
        }
    }

    /// <summary>
    /// KeyDown and KeyUp pass their two short values as copies and, unlike the tool key events,
    /// include no Tool reference.
    /// </summary>
    public void KeyDown([In] short a, [In] short b)
    {
        if (m_KeyDownDelegate != null)
        {
            m_KeyDownDelegate(a, b);
            return;
        }
    }

    public void KeyUp([In] short a, [In] short b)
    {
        if (m_KeyUpDelegate != null)
        {
            m_KeyUpDelegate(a, b);
            return;
        }
    }

    public void ChildBandChange([In, MarshalAs(UnmanagedType.Interface)] Band a)
    {
        if (m_ChildBandChangeDelegate != null)
        {
            m_ChildBandChangeDelegate(a);
            return;
        }
    }

    public void CustomizeBegin()
    {
        if (m_CustomizeBeginDelegate != null)
        {
            m_CustomizeBeginDelegate();
            return;
        }
    }

    /// <summary>
    /// The string arrives as a BSTR and is handed to the handler together with the band, with no
    /// checks on either argument.
    /// </summary>
    public void FileDrop([In, MarshalAs(UnmanagedType.Interface)] Band a, [In, MarshalAs(UnmanagedType.BStr)] string b)
    {
        if (m_FileDropDelegate != null)
        {
            m_FileDropDelegate(a, b);
            return;
        }
    }

    /// <summary>
    /// A bool parameter on a COM interface method marshals as VARIANT_BOOL by default and reaches
    /// the handler as a managed bool.
    /// </summary>
    public void CustomizeEnd([In] bool a)
    {
        if (m_CustomizeEndDelegate != null)
        {
            m_CustomizeEndDelegate(a);
            return;
        }
    }

    /// <summary>
    /// MouseDown, MouseMove and MouseUp share one signature: two short values followed by two float
    /// values, each forwarded as a copy.
    /// </summary>
    public void MouseDown([In] short a, [In] short b, [In] float c, [In] float d)
    {
        if (m_MouseDownDelegate != null)
        {
            m_MouseDownDelegate(a, b, c, d);
            return;
        }
    }

    public void MouseMove([In] short a, [In] short b, [In] float c, [In] float d)
    {
        if (m_MouseMoveDelegate != null)
        {
            m_MouseMoveDelegate(a, b, c, d);
            return;
        }
    }

    public void MouseUp([In] short a, [In] short b, [In] float c, [In] float d)
    {
        if (m_MouseUpDelegate != null)
        {
            m_MouseUpDelegate(a, b, c, d);
            return;
        }
    }

    /// <summary>
    /// The four int values are copies, so nothing the handler does with them returns to the caller.
    /// </summary>
    public void Resize([In] int a, [In] int b, [In] int c, [In] int d)
    {
        if (m_ResizeDelegate != null)
        {
            m_ResizeDelegate(a, b, c, d);
            return;
        }
    }

    /// <summary>
    /// BandDock and BandUndock each forward only the band reference, and each has its own delegate
    /// field.
    /// </summary>
    public void BandDock([In, MarshalAs(UnmanagedType.Interface)] Band a)
    {
        if (m_BandDockDelegate != null)
        {
            m_BandDockDelegate(a);
            return;
        }
    }

    public void BandUndock([In, MarshalAs(UnmanagedType.Interface)] Band a)
    {
        if (m_BandUndockDelegate != null)
        {
            m_BandUndockDelegate(a);
            return;
        }
    }

    public void ToolReset([In, MarshalAs(UnmanagedType.Interface)] Tool a)
    {
        if (m_ToolResetDelegate != null)
        {
            m_ToolResetDelegate(a);
            return;
        }
    }

    public void ToolGotFocus([In, MarshalAs(UnmanagedType.Interface)] Tool a)
    {
        if (m_ToolGotFocusDelegate != null)
        {
            m_ToolGotFocusDelegate(a);
            return;
        }
    }

    public void ToolLostFocus([In, MarshalAs(UnmanagedType.Interface)] Tool a)
    {
        if (m_ToolLostFocusDelegate != null)
        {
            m_ToolLostFocusDelegate(a);
            return;
        }
    }

    /// <summary>
    /// Internal, so only code in this assembly can create a sink. The explicit zero matches the int
    /// default, leaving m_dwCookie at 0 until outside code sets it.
    /// </summary>
    internal IActiveBar3Events_SinkHelper()
    {
        m_dwCookie = 0;
    }
}
