/*
 * Exposes a creatable COM class to managed code as a runtime-callable wrapper: constructing
 * cLoginLevelInfoClass activates the COM object, and every member is an extern that the runtime
 * forwards to it. String properties appear as get_/set_ method pairs sharing one dispatch ID.
 * Alongside them are calls for setup and teardown, sending a message to another application,
 * showing a message box and reading the current user. The class also implements the event
 * interface named in its source-interface attribute, so managed handlers can subscribe to events
 * the COM object raises.
 */
namespace CalleBex {
    using CalleBexTypes;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComImport with this Guid makes `new` create the COM object by that class ID.
    /// ClassInterfaceType.None means no class interface is generated, so members are reached
    /// through the implemented interfaces. The source-interface string is a null-separated list
    /// ending in a double null.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("1E4FBED5-4759-4B12-BE00-FD745465E6A6")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("CalleBex.__cLoginLevelInfo\0\0")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class cLoginLevelInfoClass : _cLoginLevelInfo, cLoginLevelInfo, __cLoginLevelInfo_Event {
        
        /// <summary>
        /// Extern with InternalCall has no managed body; the runtime marshals the returned BSTR
        /// into a managed string. The getter and setter share one dispatch ID, which is how COM
        /// pairs them as a single property.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027078)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern string get_MonWorkPath();

        /// <summary>
        /// The value goes by ref as an in/out BSTR, so callers must pass a variable rather than a
        /// literal, and any string the COM side writes back replaces the caller's variable.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027078)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void set_MonWorkPath(
                    [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// Same get/set pairing as MonWorkPath, under its own dispatch ID.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027077)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern string get_Language();

        [System.Runtime.InteropServices.DispIdAttribute(1745027077)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void set_Language(
                    [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// LanguageDbPath follows the same pattern, with its getter and setter bound to one
        /// dispatch ID.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027076)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern string get_LanguageDbPath();

        /// <summary>
        /// As with the other setters, a null variable is marshaled as a null BSTR, and how it is
        /// handled is up to the COM object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027076)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void set_LanguageDbPath(
                    [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// AppWorkPath is the last of the four string properties, each with an in/out ref setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern string get_AppWorkPath();

        [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void set_AppWorkPath(
                    [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// Omitting the argument passes the APPNAMECONST value whose number is zero, supplied by
        /// the C# default parameter rather than chosen by the COM object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809354)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern bool Initialize(
                    [System.Runtime.InteropServices.In()] APPNAMECONST enuAppID = (APPNAMECONST)0);

        /// <summary>
        /// Terminate returns nothing, so any failure the COM object reports as an HRESULT surfaces
        /// as a managed exception rather than as a return value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809355)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Terminate();

        /// <summary>
        /// Both arguments are enums passed by value as their underlying integers; the bool result
        /// is the COM method's own return.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809356)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern bool SendMsg(
                    [System.Runtime.InteropServices.In()] APPNAMECONST enuDestID, 
                    [System.Runtime.InteropServices.In()] LLEVENTCONST enuStatus);

        /// <summary>
        /// All three arguments are in/out refs, including the int timeout, so callers need a
        /// variable for each; the result is the VBA message-box result enum.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809359)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern VBA.VbMsgBoxResult InfoMsgBox(
                    [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sCaption, 
                    [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sMsg, 
                    [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int lTimeout);

        /// <summary>
        /// The Type_CurrentUser struct is passed by reference in both directions, so the COM side
        /// can fill the caller's variable in place while the bool comes back as the return value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809360)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern bool GetCurrentUser(
                    [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref Type_CurrentUser udtCurUserData);
    }
}
