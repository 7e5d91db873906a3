/*
 * Declares managed views of COM types from a login-level library so .NET code can call them. There
 * is one dual interface with work-path and language properties, start, stop, messaging and
 * current-user calls, plus two creatable coclasses. None of the members has a managed body: the
 * runtime routes each call to the COM object, marshals strings as BSTRs and copies each ref
 * argument back after the call. Properties appear as get_/set_ method pairs that share one DispId.
 * Several calls pass ADO recordsets or toolbar tool objects across the boundary as interface
 * references.
 */
namespace CalleBex
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Because this interface is dual, callers can also reach it through the vtable, and
    /// declaration order fixes the slot order. Moving, removing or inserting a member shifts every
    /// later slot and no longer matches the COM object. Late-bound callers use the DispId values
    /// instead, and each accessor pair shares one id, for example get_Language and set_Language
    /// both use 0x68040005. FHidden keeps the interface out of type-library browsers.
    /// </summary>
    [ComImport, Guid("C5666F21-B321-40E3-A453-A84BD9F26E24"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _cLoginLevelInfo
    {
        [DispId(0x68040006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_MonWorkPath();
        /// <summary>
        /// The setter takes the new value by ref with In and Out, so the caller must pass a string
        /// variable, and that variable may hold a changed value when the call returns.
        /// </summary>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68040006)]
        void set_MonWorkPath([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68040005), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_Language();
        [DispId(0x68040005), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_Language([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68040004), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_LanguageDbPath();
        [SpecialName, DispId(0x68040004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_LanguageDbPath([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68040001)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_AppWorkPath();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68040001), SpecialName]
        void set_AppWorkPath([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// Omitting enuAppID passes default(CalleBexTypes.APPNAMECONST), the enum's zero value. The
        /// bool result is the only outcome this declaration exposes.
        /// </summary>
        [DispId(0x6003000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool Initialize([In, Optional, DefaultParameterValue(default(CalleBexTypes.APPNAMECONST))] CalleBexTypes.APPNAMECONST enuAppID);
        [DispId(0x6003000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Terminate();
        /// <summary>
        /// Both arguments are In-only values, so nothing is written back to the caller; only the
        /// bool result returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000c)]
        bool SendMsg([In] CalleBexTypes.APPNAMECONST enuDestID, [In] CalleBexTypes.LLEVENTCONST enuStatus);
        /// <summary>
        /// Caption, message and timeout all go by ref, so literals cannot be passed. For example,
        /// int t = 5000; InfoMsgBox(ref cap, ref msg, ref t) lets the COM side overwrite t. The
        /// result is a VBA message-box answer.
        /// </summary>
        [DispId(0x6003000f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        VBA.VbMsgBoxResult InfoMsgBox([In, Out, MarshalAs(UnmanagedType.BStr)] ref string sCaption, [In, MarshalAs(UnmanagedType.BStr), Out] ref string sMsg, [Out, In] ref int lTimeout);
        /// <summary>
        /// The Type_CurrentUser structure is marshalled in and copied back out, so the caller reads
        /// the user data from its own variable after the call.
        /// </summary>
        [DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetCurrentUser([In, Out] ref Type_CurrentUser udtCurUserData);
    }

    /// <summary>
    /// FCanCreate lets new cLoginLevelClass() create the COM object by this Guid. ClassInterface
    /// None means no class interface is generated, so calls go through _cLoginLevel and
    /// cLoginLevel. ComConversionLoss marks that some type information was lost when the type
    /// library was converted. Like-named properties here carry other DispIds than in
    /// _cLoginLevelInfo: Language is 0x6804000a here and 0x68040005 there.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("1DFC60F4-1575-4119-8877-435F363869BC"), ComConversionLoss, ClassInterface(ClassInterfaceType.None)]
    public class cLoginLevelClass : _cLoginLevel, cLoginLevel
    {
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x6804000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern string get_MonWorkPath();
        [DispId(0x6804000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_MonWorkPath([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x6804000a)]
        public virtual extern string get_Language();
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6804000a)]
        public virtual extern void set_Language([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x68040009)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_LanguageDbPath();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x68040009)]
        public virtual extern void set_LanguageDbPath([In, MarshalAs(UnmanagedType.BStr), Out] ref string p0);
        /// <summary>
        /// AppReference exists only on this class; neither _cLoginLevelInfo nor the diagnostic
        /// class declares it.
        /// </summary>
        [DispId(0x68040007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_AppReference();
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68040007)]
        public virtual extern void set_AppReference([In, MarshalAs(UnmanagedType.BStr), Out] ref string p0);
        [SpecialName, DispId(0x68040006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_AppWorkPath();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68040006), SpecialName]
        public virtual extern void set_AppWorkPath([Out, In, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// Unlike the interface's Initialize, this overload takes no application id.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030011)]
        public virtual extern bool Initialize();
        /// <summary>
        /// Both parameters are optional and both travel by ref, so the COM side can rewrite the
        /// login type and bCancel in the caller's variables. Leaving out enuLoginType passes the
        /// enum value 2.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030013)]
        public virtual extern bool Login([Out, In, Optional, DefaultParameterValue((CalleBexTypes.LOGINTYPECONST)2)] ref CalleBexTypes.LOGINTYPECONST enuLoginType, [Out, In, Optional] ref bool bCancel);
        /// <summary>
        /// bCanceled comes back by ref next to the bool result, so the caller has two values to
        /// inspect.
        /// </summary>
        [DispId(0x60030014), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool StartLogLevelEdit([In, Out] ref bool bCanceled);
        [DispId(0x60030015), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool StopLogLevelEdit();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030016)]
        public virtual extern bool ShowUserManager();
        /// <summary>
        /// All three outputs come back through the caller's variables: the level number and two
        /// BSTR texts. The bool result is separate from them.
        /// </summary>
        [DispId(0x60030018), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool GetEditingLogLevel([In, Out] ref int lLogLevel, [Out, In, MarshalAs(UnmanagedType.BStr)] ref string sLevelName, [MarshalAs(UnmanagedType.BStr), In, Out] ref string sLevelDescription);
        [DispId(0x60030019), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool UpdateCurrentUser([In, Out] ref Type_CurrentUser udtCurUserData);
        /// <summary>
        /// Omitting bShutdown passes false.
        /// </summary>
        [DispId(0x6003001b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Logout([In] bool bShutdown = false);
        /// <summary>
        /// Returns an int code. The optional description is passed by ref, so any text the COM side
        /// writes ends up in the caller's string variable.
        /// </summary>
        [DispId(0x6003001f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int GetLastError([Out, In, MarshalAs(UnmanagedType.BStr), Optional, DefaultParameterValue("")] ref string sErrDescription);
        /// <summary>
        /// The picture is returned as a COM interface reference typed as stdole.StdPicture.
        /// enuIconType is passed by ref, so it must be a variable.
        /// </summary>
        [DispId(0x60030021), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern stdole.StdPicture GetIcon([Out, In] ref CalleBexTypes.ICONTYPE enuIconType);
        /// <summary>
        /// The toolbar Tools collection is passed by ref as an interface, so the callee can change
        /// which object the caller's variable refers to. The band and tool names also come back by
        /// ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030022)]
        public virtual extern bool CreateLogLevelPopup([Out, In, MarshalAs(UnmanagedType.Interface)] ref ActiveBar3Library.Tools Tools, [Out, In, MarshalAs(UnmanagedType.BStr)] ref string sChildBand, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sChildTool);
        /// <summary>
        /// The Tools collection and enuStyle both travel by ref, so each must be a variable, and
        /// either may hold a changed value after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030023)]
        public virtual extern void EnablePopUpEntries([Out, In, MarshalAs(UnmanagedType.Interface)] ref ActiveBar3Library.Tools Tools, [In, Out] ref CalleBexTypes.POPUP_ID_CONST enuStyle);
        /// <summary>
        /// bExtOn is a ref bool alongside the two name strings, so all three come back to the
        /// caller.
        /// </summary>
        [DispId(0x60030024), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetMenuExtension([Out, In, MarshalAs(UnmanagedType.BStr)] ref string sChildBand, [Out, MarshalAs(UnmanagedType.BStr), In] ref string sChildTool, [In, Out] ref bool bExtOn);
        /// <summary>
        /// Returns a CalleBexTypes.LLKEYCONST value for the given tool. All five arguments,
        /// including the band type, are by ref and may be rewritten.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030025)]
        public virtual extern CalleBexTypes.LLKEYCONST CheckBarLogLevel([Out, In, MarshalAs(UnmanagedType.Interface)] ref ActiveBar3Library.Tool ctrTool, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sBandName, [MarshalAs(UnmanagedType.BStr), Out, In] ref string sToolName, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sSubBand, [In, Out] ref CalleBexTypes.BANDTYPECONST enuBandType);
        /// <summary>
        /// Omitting iDisableFlags passes the short value 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003002b)]
        public virtual extern bool AdminMenuCreate([In, Optional, DefaultParameterValue((short) 0)] short iDisableFlags);
        /// <summary>
        /// The recordset goes by ref as an interface, so after the call the caller's variable may
        /// point to a different ADO recordset from the one passed in.
        /// </summary>
        [DispId(0x60030030), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool GetLogLevelList([Out, In, MarshalAs(UnmanagedType.Interface)] ref ADODB._Recordset_Deprecated recLogLevels);
        /// <summary>
        /// Takes no arguments; the bool result is the only outcome reported.
        /// </summary>
        [DispId(0x60030031), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool ADMIN_DeleteAppList();
    }

    /// <summary>
    /// A second creatable coclass, created through its Guid and reached through _cLoginLevelDiag
    /// and cLoginLevelDiag. It groups file-existence checks and recordset reads and writes. Of the
    /// members in this file, it shares only the MonWorkPath and AppWorkPath properties with the
    /// other two types, and under different DispIds.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("2939BF0B-8277-4456-A607-A594312C9C32"), ClassInterface(ClassInterfaceType.None)]
    public class cLoginLevelDiagClass : _cLoginLevelDiag, cLoginLevelDiag
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68040001), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_MonWorkPath();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68040001), SpecialName]
        public virtual extern void set_MonWorkPath([Out, In, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [return: MarshalAs(UnmanagedType.BStr)]
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68040000)]
        public virtual extern string get_AppWorkPath();
        [DispId(0x68040000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_AppWorkPath([Out, In, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// The file name and the existence flag both travel by ref, so the caller reads bFileExists
        /// back from its own variable. The bool return value is a separate result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030006)]
        public virtual extern bool FileExists_Users([Out, In, MarshalAs(UnmanagedType.BStr)] ref string sFileName, [Out, In] ref bool bFileExists);
        [DispId(0x60030007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool FileExists_LoginLevels([Out, In, MarshalAs(UnmanagedType.BStr)] ref string sFileName, [Out, In] ref bool bFileExists);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030008)]
        public virtual extern bool FileExists_CurrentUser([Out, In, MarshalAs(UnmanagedType.BStr)] ref string sFileName, [Out, In] ref bool bFileExists);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030009)]
        public virtual extern bool FileExists_AppList([Out, MarshalAs(UnmanagedType.BStr), In] ref string sFileName, [In, Out] ref bool bFileExists);
        /// <summary>
        /// Unlike the four named variants, this check takes an application id and a login level by
        /// value before the by-ref name and flag.
        /// </summary>
        [DispId(0x6003000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool FileExists([In] CalleBexTypes.APPNAMECONST enuAppID, [In] int lLoginLevel, [Out, In, MarshalAs(UnmanagedType.BStr)] ref string sFileName, [Out, In] ref bool bFileExists);
        /// <summary>
        /// Takes an application id by value, plus a recordset interface and an existence flag, both
        /// by ref and both possibly replaced or rewritten.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000b)]
        public virtual extern bool FilesExists_ECSApplications([In] CalleBexTypes.APPNAMECONST enuAppID, [Out, In, MarshalAs(UnmanagedType.Interface)] ref ADODB._Recordset_Deprecated recFiles, [In, Out] ref bool bFileExists);
        /// <summary>
        /// Each GetFileData_ call passes the recordset by ref as an interface, so the caller's
        /// variable may refer to another recordset object afterwards.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000c)]
        public virtual extern bool GetFileData_Users([Out, In, MarshalAs(UnmanagedType.Interface)] ref ADODB._Recordset_Deprecated recData);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000d)]
        public virtual extern bool GetFileData_LoginLevels([In, Out, MarshalAs(UnmanagedType.Interface)] ref ADODB._Recordset_Deprecated recData);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000e)]
        public virtual extern bool GetFileData_CurrentUser([In, Out, MarshalAs(UnmanagedType.Interface)] ref ADODB._Recordset_Deprecated recData);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000f)]
        public virtual extern bool GetFileData_AppList([Out, In, MarshalAs(UnmanagedType.Interface)] ref ADODB._Recordset_Deprecated recData);
        /// <summary>
        /// Restrictions are addressed by application id and login level, both passed by value ahead
        /// of the recordset.
        /// </summary>
        [DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool GetFileData_Restrictions([In] CalleBexTypes.APPNAMECONST enuAppID, [In] int lLoginLevel, [Out, In, MarshalAs(UnmanagedType.Interface)] ref ADODB._Recordset_Deprecated recData);
        /// <summary>
        /// The SetFileData_ counterparts pass their recordset the same way: by ref, as an
        /// interface, with In and Out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030011)]
        public virtual extern bool SetFileData_AppList([Out, In, MarshalAs(UnmanagedType.Interface)] ref ADODB._Recordset_Deprecated recData);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030012)]
        public virtual extern bool SetFileData_CurrentUser([Out, In, MarshalAs(UnmanagedType.Interface)] ref ADODB._Recordset_Deprecated recData);
        [DispId(0x60030013), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool SetFileData_LoginLevels([Out, In, MarshalAs(UnmanagedType.Interface)] ref ADODB._Recordset_Deprecated recData);
        /// <summary>
        /// Mirrors GetFileData_Restrictions by taking the application id and login level by value
        /// before the by-ref recordset.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030014)]
        public virtual extern bool SetFileData_Restrictions([In] CalleBexTypes.APPNAMECONST enuAppID, [In] int lLoginLevel, [In, Out, MarshalAs(UnmanagedType.Interface)] ref ADODB._Recordset_Deprecated recData);
        [DispId(0x60030015), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool SetFileData_Users([In, Out, MarshalAs(UnmanagedType.Interface)] ref ADODB._Recordset_Deprecated recData);
    }
}
