/*
 * Declares the managed face of a COM data source control class, so that creating an instance
 * creates the COM object. No method here has a managed body: each call goes straight to that
 * object under its dispatch ID. Strings cross as BSTRs, and object parameters cross as VARIANTs or
 * raw interface pointers, as each MarshalAs attribute states.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace OWC
{
	/// <summary>
	/// The Guid is the COM class ID used when the class is instantiated. ClassInterfaceType.None
	/// generates no class interface, so COM sees only the listed interfaces. The source-interface
	/// string is null-separated and ends in a double null.
	/// </summary>
	[ComImport, Guid("0002E530-0000-0000-C000-000000000046"), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("OWC._DataSourceControlEvent\0\0")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FControl)]
	public class DataSourceControlClass : IDataSourceControl, DataSourceControl, _DataSourceControlEvent_Event
	{
		/// <summary>
		/// Returns the ADO Recordset the control hands back for the named recordset. When a caller
		/// omits arguments, the defaults written here apply: (ExecuteOptionEnum)(-1) and
		/// dscParameterized. C# bakes these defaults into each call site, so changing them only
		/// affects callers that are recompiled.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(18)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ADODB.Recordset Execute(
			[In, MarshalAs(UnmanagedType.BStr)] string RecordsetName, 
			[In] ADODB.ExecuteOptionEnum ExecuteOption = (ADODB.ExecuteOptionEnum)(-1), 
			[In] DscFetchTypeEnum FetchType = DscFetchTypeEnum.dscParameterized);
		
		/// <summary>
		/// (short) 64 is TypeLibFuncFlags.FHidden, which hides this member and the others carrying
		/// it in the type library.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(26)]
		[TypeLibFunc((short) 64)]
		public virtual extern void SetDataAssistant(
			[In, MarshalAs(UnmanagedType.IDispatch)] object DataAssistant);
		
		/// <summary>
		/// The sink crosses as a raw IUnknown pointer, and DesignUnAdvise takes only a SinkName
		/// string.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(14)]
		[TypeLibFunc((short) 64)]
		public virtual extern void DesignAdvise(
			[In, MarshalAs(UnmanagedType.IUnknown)] object Advise, 
			[In, MarshalAs(UnmanagedType.BStr)] string SinkName);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(15)]
		[TypeLibFunc((short) 64)]
		public virtual extern void DesignUnAdvise(
			[In, MarshalAs(UnmanagedType.BStr)] string SinkName);
		
		/// <summary>
		/// Takes the dropped item as an IUnknown pointer, whereas ScriptDrop takes rowsources,
		/// relationships and fields as VARIANTs. Both also take a recordset definition name, a drop
		/// location, a drop type, a page rowsource and a schema relationship.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(27)]
		[TypeLibFunc((short) 64)]
		public virtual extern void ProcessDrop(
			[In, MarshalAs(UnmanagedType.IUnknown)] object pUnknownDropGoo, 
			[In, MarshalAs(UnmanagedType.BStr)] string bstrRecordSetDefName, 
			[In] DscDropLocationEnum dl, 
			[In] DscDropTypeEnum dt, 
			[In, MarshalAs(UnmanagedType.BStr)] string PageRowsource, 
			[In, MarshalAs(UnmanagedType.BStr)] string SchemaRelationship);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(28)]
		[TypeLibFunc((short) 64)]
		public virtual extern void ScriptDrop(
			[In, MarshalAs(UnmanagedType.Struct)] object Rowsources, 
			[In, MarshalAs(UnmanagedType.Struct)] object Relationships, 
			[In, MarshalAs(UnmanagedType.Struct)] object Fields, 
			[In, MarshalAs(UnmanagedType.BStr)] string bstrRecordSetDefName, 
			[In] DscDropLocationEnum dl, 
			[In] DscDropTypeEnum dt, 
			[In, MarshalAs(UnmanagedType.BStr)] string PageRowsource, 
			[In, MarshalAs(UnmanagedType.BStr)] string SchemaRelationship);
		
		/// <summary>
		/// Takes the element as an IDispatch pointer and returns the Section interface the control
		/// reports for it.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(603)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern Section GetContainingSection(
			[In] [MarshalAs(UnmanagedType.IDispatch)] object Element);
		
		/// <summary>
		/// Hands back a BSTR rowsource and two VARIANTs through out parameters. A failing HRESULT
		/// surfaces as an exception, and then none of the out values is available.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(42)]
		[TypeLibFunc((short) 64)]
		public virtual extern void ScriptValidate(
			[In, MarshalAs(UnmanagedType.Struct)] object Rowsources, 
			[In, MarshalAs(UnmanagedType.Struct)] object Relationships, 
			[In, MarshalAs(UnmanagedType.Struct)] object Fields, 
			[In, MarshalAs(UnmanagedType.BStr)] string RecordsetDef, 
			[In] DscDropLocationEnum dl, 
			[In] DscDropTypeEnum dt, 
			[MarshalAs(UnmanagedType.BStr)] out string DropRowsource, 
			[MarshalAs(UnmanagedType.Struct)] out object RowsourcesOut, 
			[MarshalAs(UnmanagedType.Struct)] out object RelationshipsOut);
		
		/// <summary>
		/// The IUnknown-based counterpart of ScriptValidate, with the same three out results.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(44)]
		[TypeLibFunc((short) 64)]
		public virtual extern void ValidateDrop(
			[In, MarshalAs(UnmanagedType.IUnknown)] object UnknownDropGoo, 
			[In, MarshalAs(UnmanagedType.BStr)] string RecordSetDefName, 
			[In] DscDropLocationEnum Location, 
			[In] DscDropTypeEnum Type, 
			[MarshalAs(UnmanagedType.BStr)] out string DropRowsource, 
			[MarshalAs(UnmanagedType.Struct)] out object RowsourcesOut, 
			[MarshalAs(UnmanagedType.Struct)] out object RelationshipsOut);
		
		/// <summary>
		/// Takes the hyperlink as a VARIANT and returns, as a BSTR, the part that the
		/// DscHyperlinkPartEnum value selects.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(45)]
		[TypeLibFunc((short) 64)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string HyperlinkPart(
			[In, MarshalAs(UnmanagedType.Struct)] object Hyperlink, 
			[In] DscHyperlinkPartEnum Part);
		
		/// <summary>
		/// (short) 65 adds FRestricted to FHidden; the stream is passed as a bare IUnknown pointer.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(46)]
		[TypeLibFunc((short) 65)]
		public virtual extern void WriteASPToStream(
			[In, MarshalAs(UnmanagedType.IUnknown)] object Stream);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(47)]
		[TypeLibFunc((short) 64)]
		public virtual extern void SchemaRefresh();
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(48)]
		[TypeLibFunc((short) 64)]
		public virtual extern void UpdateElementID(
			[MarshalAs(UnmanagedType.BStr)] string OldID, 
			[MarshalAs(UnmanagedType.BStr)] string NewID);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(72)]
		[TypeLibFunc((short) 64)]
		public virtual extern void Reset();
		
		/// <summary>
		/// The type library types the result with the MSDATASRC.DataMember alias for a BSTR.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(73)]
		[TypeLibFunc((short) 64)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[return: ComAliasName("MSDATASRC.DataMember")]
		public virtual extern string getDataMemberName(
			[In] int lIndex);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(74)]
		[TypeLibFunc((short) 64)]
		public virtual extern int getDataMemberCount();
		
		/// <summary>
		/// Reports a section element's BSTR record source, SectTypeEnum value and GroupLevel
		/// interface through out parameters.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(78)]
		[TypeLibFunc((short) 64)]
		public virtual extern void GetSectionInfo(
			[In] [MarshalAs(UnmanagedType.IDispatch)] object SectionElement, 
			[MarshalAs(UnmanagedType.BStr)] out string RecordSource, 
			out OWC.SectTypeEnum SectionType, 
			[MarshalAs(UnmanagedType.Interface)] out OWC.GroupLevel GroupLevel);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(79)]
		[TypeLibFunc((short) 64)]
		public virtual extern void DeleteRecordSourceIfUnused(
			[In, MarshalAs(UnmanagedType.BStr)] string RecordSource);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(80)]
		[TypeLibFunc((short) 64)]
		public virtual extern void DeletePageFieldIfUnused(
			[In, MarshalAs(UnmanagedType.BStr)] string RecordSource, 
			[In, MarshalAs(UnmanagedType.BStr)] string PageField);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(89)]
		[TypeLibFunc((short) 64)]
		public virtual extern void ResetRecordset(
			[MarshalAs(UnmanagedType.BStr)] string bstrRecordset);
	}
}
