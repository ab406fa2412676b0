/*
 * Declares the COM interop surface for a LIN component. clsLIN sends and checks frames through an
 * OnFTDI clsFTDIMPSSE___v1 object given to its Initialize. clsLINScriptInterpreter takes a clsLIN
 * in its Initialize and runs script text through ExecuteScript. It reports progress through an
 * ExecutionProgress event that reaches managed code via the sink helper's delegate. icLog exposes
 * a single LogEntry call, and the enums mirror constants from the same type library.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using OnFTDI;

namespace SolleNex
{
	/// <summary>
	/// Implements the dispatch source interface so the COM object can call ExecutionProgress on it.
	/// The call is passed on to whatever delegate is stored in m_ExecutionProgressDelegate.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	public sealed class __clsLINScriptInterpreter_SinkHelper : __clsLINScriptInterpreter
	{
		/// <summary>
		/// Null means no handler is attached, and incoming progress calls are then dropped.
		/// </summary>
		public __clsLINScriptInterpreter_ExecutionProgressEventHandler
			m_ExecutionProgressDelegate;

		/// <summary>
		/// Set to zero by the constructor and not read anywhere in this class. Its value is
		/// whatever outside code assigns.
		/// </summary>
		public int m_dwCookie;

		/// <summary>
		/// Receives the position value from the COM side and hands it unchanged to the delegate,
		/// for example CodePos 42 reaches the handler as 42.
		/// </summary>
		public void ExecutionProgress(int CodePos)
		{
			if (m_ExecutionProgressDelegate != null)
			{
				m_ExecutionProgressDelegate(CodePos);
				return;
			}
		}

		/// <summary>
		/// Internal, so only this assembly can build a sink, and it starts with no handler
		/// attached.
		/// </summary>
		internal __clsLINScriptInterpreter_SinkHelper()
		{
			m_dwCookie = 0;
			m_ExecutionProgressDelegate = null;
		}
	}
	/// <summary>
	/// This is an IDispatch-only source interface, so incoming calls are matched by DispId 1, not
	/// by method name or order. PreserveSig keeps the void signature exactly as declared.
	/// </summary>
	[ComImport]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[Guid("51070D8D-FBAE-4383-ABA1-11B84DE45AE9")]
	[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface __clsLINScriptInterpreter
	{
		[DispId(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[PreserveSig]
		void ExecutionProgress([In] int CodePos);
	}
	/// <summary>
	/// Not exposed to COM: it is the managed-side shape of the ExecutionProgress callback.
	/// </summary>
	[ComVisible(false)]
	public delegate void __clsLINScriptInterpreter_ExecutionProgressEventHandler([In] int CodePos);
	/// <summary>
	/// Dual interface imported from the type library. Calls go through the vtable in declaration
	/// order, so reordering, adding or removing members here misroutes every later call.
	/// </summary>
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	[Guid("F27A2CC8-9051-4083-A4D2-984ED20ECB60")]
	public interface _clsLIN
	{
		/// <summary>
		/// Each DispId must equal the one in the type library; do not renumber them to close gaps.
		/// </summary>
		[DispId(1610809358)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void Initialize([In][MarshalAs(UnmanagedType.Interface)][ComAliasName("OnFTDI.clsFTDIMPSSE___v1")] clsFTDIMPSSE___v1 FTDIMPSSE);

		[DispId(1610809359)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void Wait([In] short Tbits);

		[DispId(1610809360)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void GenerateBreak();

		/// <summary>
		/// TxData is marshaled by reference as a SAFEARRAY. Chksum is an optional VARIANT, so C#
		/// callers may omit it and interop passes a missing-argument value.
		/// </summary>
		[DispId(1610809361)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void WriteFrame([In] byte IDbyte, [In] int DataLength, [In][Out] ref Array TxData, [MarshalAs(UnmanagedType.Struct)][Optional][In] object Chksum);

		/// <summary>
		/// ChksumCheck defaults to true when a caller omits it.
		/// </summary>
		[DispId(1610809362)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		bool ReadFrame([In] byte IDbyte, [In] int ExpectedLength, [In] bool ChksumCheck = true);

		/// <summary>
		/// Both bytes are passed by reference, so the callee may write back into the caller's
		/// variables.
		/// </summary>
		[DispId(1610809363)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		bool CheckChksum([In][Out] ref byte ExpectedChecksum, [In][Out] ref byte ChecksumMask);

		[DispId(1610809364)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		bool CheckData([In] int ExpectedDataLength, [In][Out] ref Array ExpectedData, [In][Out] ref Array DataMask);

		/// <summary>
		/// Unlike WriteFrame, the data travels as a by-reference VARIANT. It can carry an array
		/// wrapped in a variant instead of a bare SAFEARRAY.
		/// </summary>
		[DispId(1610809365)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void WriteFrame2([In] byte IDbyte, [In] int DataLength, [MarshalAs(UnmanagedType.Struct)][In][Out] ref object TxData2, [MarshalAs(UnmanagedType.Struct)][Optional][In] object Chksum);

		/// <summary>
		/// Same variant-based marshaling as WriteFrame2, applied to the expected data and the mask.
		/// </summary>
		[DispId(1610809366)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		bool CheckData2([In] int ExpectedDataLength, [MarshalAs(UnmanagedType.Struct)][In][Out] ref object ExpectedData2, [MarshalAs(UnmanagedType.Struct)][In][Out] ref object DataMask2);

		[DispId(1610809367)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		byte ComputeIDParity([In] byte ID);

		/// <summary>
		/// The bytes of the last frame read by ReadFrame.
		/// </summary>
		[DispId(1610809368)]
		Array Data
		{
			// Only a getter is declared, so the property is read-only from managed code.
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
		}

		[DispId(1610809372)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void Terminate();
	}
	/// <summary>
	/// Shares the _clsLIN interface GUID, and CoClass makes `new clsLIN()` create a clsLINClass
	/// instance.
	/// </summary>
	[ComImport]
	[Guid("F27A2CC8-9051-4083-A4D2-984ED20ECB60")]
	[CoClass(typeof(clsLINClass))]
	public interface clsLIN : _clsLIN
	{
	}
	[Guid("A152DB5E-9626-414B-8A8E-0673027B1C94")]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface _clsLINScriptInterpreter
	{
		/// <summary>
		/// Takes a clsLIN, which ties each interpreter to one frame-level object.
		/// </summary>
		[DispId(1610809345)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void Initialize([In][MarshalAs(UnmanagedType.Interface)] clsLIN LIN);

		/// <summary>
		/// The script is marshaled as a BSTR.
		/// </summary>
		[DispId(1610809346)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void ExecuteScript([In][MarshalAs(UnmanagedType.BStr)] string Script);

		/// <summary>
		/// DispIds are scoped per interface, so reusing CheckChksum's number here from _clsLIN does
		/// not clash.
		/// </summary>
		[DispId(1610809363)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void Terminate();
	}
	/// <summary>
	/// Combines the interpreter methods with the managed event interface, and `new
	/// clsLINScriptInterpreter()` creates clsLINScriptInterpreterClass.
	/// </summary>
	[ComImport]
	[Guid("A152DB5E-9626-414B-8A8E-0673027B1C94")]
	[CoClass(typeof(clsLINScriptInterpreterClass))]
	public interface clsLINScriptInterpreter : _clsLINScriptInterpreter, __clsLINScriptInterpreter_Event
	{
	}
	/// <summary>
	/// Links the managed event to the dispatch source interface and to the event provider type.
	/// Adding or removing an ExecutionProgress handler goes through that provider.
	/// </summary>
	[ComEventInterface(typeof(__clsLINScriptInterpreter), typeof(__clsLINScriptInterpreter_EventProvider))]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ComVisible(false)]
	public interface __clsLINScriptInterpreter_Event
	{
		event __clsLINScriptInterpreter_ExecutionProgressEventHandler ExecutionProgress;
	}
	/// <summary>
	/// Dual interface with one method; the vtable-order rule stated for _clsLIN applies here too.
	/// </summary>
	[Guid("A360CE9C-8308-4258-A89E-58EDB1645403")]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface _icLog
	{
		[DispId(1610809344)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void LogEntry([MarshalAs(UnmanagedType.BStr)][In] string LINScript);
	}
	/// <summary>
	/// Same GUID and CoClass pattern as clsLIN, so `new icLog()` creates icLogClass.
	/// </summary>
	[ComImport]
	[Guid("A360CE9C-8308-4258-A89E-58EDB1645403")]
	[CoClass(typeof(icLogClass))]
	public interface icLog : _icLog
	{
	}
	/// <summary>
	/// Runtime-implemented class whose GUID is the CLSID used to create the COM object. Its extern
	/// members carry no managed bodies and forward to that object.
	/// </summary>
	[Guid("02FD9013-A9AE-43C2-A322-7F7781256F83")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class clsLINClass : _clsLIN, clsLIN
	{
		/// <summary>
		/// Member DispIds must match the _clsLIN declarations, or late-bound calls and interface
		/// calls would diverge.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809358)]
		public virtual extern void Initialize([MarshalAs(UnmanagedType.Interface)][ComAliasName("OnFTDI.clsFTDIMPSSE___v1")][In] clsFTDIMPSSE___v1 FTDIMPSSE);

		[DispId(1610809359)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void Wait([In] short Tbits);

		[DispId(1610809360)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void GenerateBreak();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809361)]
		public virtual extern void WriteFrame([In] byte IDbyte, [In] int DataLength, [In][Out] ref Array TxData, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Chksum);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809362)]
		public virtual extern bool ReadFrame([In] byte IDbyte, [In] int ExpectedLength, [In] bool ChksumCheck = true);

		[DispId(1610809363)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern bool CheckChksum([In][Out] ref byte ExpectedChecksum, [In][Out] ref byte ChecksumMask);

		[DispId(1610809364)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern bool CheckData([In] int ExpectedDataLength, [In][Out] ref Array ExpectedData, [In][Out] ref Array DataMask);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809365)]
		public virtual extern void WriteFrame2([In] byte IDbyte, [In] int DataLength, [MarshalAs(UnmanagedType.Struct)][In][Out] ref object TxData2, [Optional][MarshalAs(UnmanagedType.Struct)][In] object Chksum);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809366)]
		public virtual extern bool CheckData2([In] int ExpectedDataLength, [MarshalAs(UnmanagedType.Struct)][In][Out] ref object ExpectedData2, [In][Out][MarshalAs(UnmanagedType.Struct)] ref object DataMask2);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809367)]
		public virtual extern byte ComputeIDParity([In] byte ID);

		/// <summary>
		/// Extern property whose getter is supplied by the runtime like the methods.
		/// </summary>
		[DispId(1610809368)]
		public virtual extern Array Data
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
		}

		[DispId(1610809372)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void Terminate();
	}
	/// <summary>
	/// ComSourceInterfaces names the source interface as a string list ending in a double null
	/// character. This class therefore advertises __clsLINScriptInterpreter as its outgoing
	/// interface.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[Guid("8092953E-934D-4E11-B03E-EB3454BA35D5")]
	[ComImport]
	[ComSourceInterfaces("SolleNex.__clsLINScriptInterpreter\0\0")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class clsLINScriptInterpreterClass : _clsLINScriptInterpreter, clsLINScriptInterpreter, __clsLINScriptInterpreter_Event
	{
		[DispId(1610809345)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void Initialize([MarshalAs(UnmanagedType.Interface)][In] clsLIN LIN);

		[DispId(1610809346)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void ExecuteScript([In][MarshalAs(UnmanagedType.BStr)] string Script);

		[DispId(1610809363)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void Terminate();

		/// <summary>
		/// Extern event; its add and remove accessors are supplied by the interop runtime.
		/// </summary>
		public virtual extern event __clsLINScriptInterpreter_ExecutionProgressEventHandler ExecutionProgress;
	}
	/// <summary>
	/// Enum values are part of the type library and must keep their numbers.
	/// </summary>
	[Guid("FE050D13-F7C6-4F1F-A56C-EDDDB0CF8CF2")]
	public enum eBit
	{
		eb0 = 0,
		eb1 = 1
	}
	/// <summary>
	/// Value 0 and value 1 are fixed by the type library; a new member needs a matching library
	/// entry.
	/// </summary>
	[Guid("6E7C1ED4-CBDE-4C83-9A56-6EE7A1AAC800")]
	public enum eLINChecksumMode
	{
		elcLIN13 = 0,
		elcLIN20 = 1
	}
	/// <summary>
	/// All values are negative, so read as HRESULTs they carry the failure bit. They run
	/// consecutively, one apart, starting from the first member.
	/// </summary>
	[Guid("CF1B06A1-9E1F-404D-9170-111100579A2F")]
	public enum errLIN
	{
		_errLIN = -2147171404,
		errParameter = -2147171403,
		errNoData = -2147171402,
		errDataLength = -2147171401,
		errChksum = -2147171400,
		errResponseLength = -2147171399
	}
	/// <summary>
	/// Separate numeric block from errLIN, so errDataLength here and errLIN.errDataLength are
	/// distinct values.
	/// </summary>
	[Guid("E8787645-D2E8-4E4A-AEF9-5D77FB692B2D")]
	public enum errLINScriptInterpreter
	{
		_errLINScriptInterpreter = -2147171384,
		errLexical = -2147171383,
		errEmptyCommand = -2147171382,
		errTokenType = -2147171381,
		errTokenValue = -2147171380,
		errByte = -2147171379,
		errCommandSyntax = -2147171378,
		errDataLength = -2147171377,
		errRxDataCheck = -2147171376,
		errNoResponse = -2147171375
	}
	/// <summary>
	/// Unlike clsLINClass and clsLINScriptInterpreterClass, it carries no TypeLibType FCanCreate
	/// flag.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[Guid("22DFE11F-FFF7-4C86-B9C3-94C9D0633595")]
	[ComImport]
	public class icLogClass : _icLog, icLog
	{
		/// <summary>
		/// The string argument is marshaled as a BSTR under the parameter name LINScript.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809344)]
		public virtual extern void LogEntry([MarshalAs(UnmanagedType.BStr)][In] string LINScript);
	}
}
