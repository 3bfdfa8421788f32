#pragma warning disable CS1591

namespace OWC
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.Collections;
    using MSDATASRC;
    using ADODB;
    
    
    /// <summary>
    /// Defines an axis along which filter fields are distributed
    /// </summary>
    [Guid("98BD0981-5F7F-11D1-8F05-00600893B533")]
    [ComImport()]
    [TypeLibType(4160)]
    public interface PivotFilterAxis : PivotAxis
    {
        
        /// <summary>Returns the collection of fields what are added into current axis</summary>
        [DispId(1610743808)]
        PivotFieldSets FieldSets
        {
            // The collection comes back as an interface wrapper. InsertFieldSet below takes Before
            // as an optional VARIANT, so a C# caller that omits it passes a missing value, not
            // null. Remove defaults to true, and the compiler fills in that default at the call
            // site.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743808)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>Insert a new field in the axis. Field could be a</summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743809)]
        void InsertFieldSet([In()] [MarshalAs(UnmanagedType.Interface)] PivotFieldSet FieldSet, [In()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
object Before, [In()] 
bool Remove=true);
        
        /// <summary>Remove a specified field from the axis</summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743810)]
        void RemoveFieldSet([In()] [MarshalAs(UnmanagedType.Struct)] object FieldSet);
        
        /// <summary>Label section of the current axis</summary>
        [DispId(1610743811)]
        PivotLabel Label
        {
            // The property is read-only. Caption, alignment, colors and font are changed through
            // the returned PivotLabel object, not by assigning a new label.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743811)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
    
    /// <summary>Describes font formating</summary>
    [Guid("A12B15B0-8171-11D1-8F08-00600893B533")]
    [ComImport()]
    [TypeLibType(4160)]
    [System.Reflection.DefaultMemberAttribute("Name")]
    public interface PivotFont
    {
        
        /// <summary>Name of the font</summary>
        [DispId(0)]
        string Name
        {
            // Name uses DispId 0 and matches the DefaultMember attribute, so a late-bound caller
            // that reads the font object itself as a value gets this string.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            // The managed string is marshaled as a BSTR for the native setter. A null string
            // reaches the native side as a null BSTR.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>Size of the font</summary>
        [DispId(2)]
        int Size
        {
            // Size travels as a plain 32-bit integer with default marshaling.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            [param: In()]
            set;
        }
        
        /// <summary>Specifies is the font Bold or not</summary>
        [DispId(3)]
        bool Bold
        {
            // In a COM interface a bool is marshaled as a VARIANT_BOOL by default, so true and
            // false map to the native -1 and 0.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(3)]
            get;
            // Same VARIANT_BOOL marshaling as the getter, so any C# bool is a valid argument.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(3)]
            [param: In()]
            set;
        }
        
        /// <summary>Specifies is the font italic or not</summary>
        [DispId(4)]
        bool Italic
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(4)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(4)]
            [param: In()]
            set;
        }
        
        /// <summary>Specifies the underlining style of the text</summary>
        [DispId(5)]
        UnderlineStyleEnum Underline
        {
            // The enum travels as its underlying integer, so its numeric values must agree with
            // the native definition.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(5)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(5)]
            [param: In()]
            set;
        }
        
        /// <summary>Specifies the color of the font (/xl/reference/MSOCOREREF.xml#plna_MSO.XlRgbColor)</summary>
        [DispId(1610743818)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.Struct)]
        object get_Color();
        
        /// <summary>Specifies the color of the font (/xl/reference/MSOCOREREF.xml#plna_MSO.XlRgbColor)</summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610743818)]
        void set_Color([In()] [MarshalAs(UnmanagedType.Struct)] ref object Color);
    }
    
    /// <summary>Defines a collection of the row or column axes</summary>
    [Guid("4B23ED21-6DC0-11D1-8F06-00600893B533")]
    [ComImport()]
    [TypeLibType(4160)]
    public interface PivotGroupAxis : PivotAxis
    {
        
        /// <summary>Gets the collections of fields within the current axis.</summary>
        [DispId(1610743808)]
        PivotFieldSets FieldSets
        {
            // Declared with the same DispIds as the filter axis members, so late-bound code can
            // treat both axis kinds alike for these members.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743808)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>Inserts a new field in the axis's collection of field</summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743809)]
        void InsertFieldSet([In()] [MarshalAs(UnmanagedType.Interface)] PivotFieldSet FieldSet, [In()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
object Before, [In()] 
bool Remove=true);
        
        /// <summary>Removes a field from the axis's PivotFieldSets</summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743810)]
        void RemoveFieldSet([In()] [MarshalAs(UnmanagedType.Struct)] object FieldSet);
        
        /// <summary>Gets a label section of the current axis.</summary>
        [DispId(1610743811)]
        PivotLabel Label
        {
            // Read-only, as on the filter axis; format the label through the returned object.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743811)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>Specifies if empty fields placed into axis can be displayed without any data or they will be hidden</summary>
        [DispId(1610809344)]
        bool DisplayEmptyMembers
        {
            // Only PivotGroupAxis declares this property; PivotFilterAxis has no counterpart, so
            // code that holds a filter axis cannot set it.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            get;
            // Uses the same VARIANT_BOOL marshaling as the other boolean setters.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            [param: In()]
            set;
        }
    }
    
    /// <summary>
    /// PivotLabel.HAlignment exchanges these values as plain integers, so renumbering them would
    /// send the native side a different alignment.
    /// </summary>
    public enum PivotHAlignmentEnum
    {
        
        /// <summary>
        /// Zero is automatic, so default(PivotHAlignmentEnum) and any field left uninitialized mean
        /// automatic alignment.
        /// </summary>
        plHAlignAutomatic = 0,
        
        plHAlignLeft = 1,
        
        plHAlignCenter = 2,
        
        /// <summary>
        /// The highest defined value; a cast from an integer above 3 yields an unnamed enum value
        /// rather than an exception.
        /// </summary>
        plHAlignRight = 3,
    }
    
    /// <summary>Describes PivotTable's area label format</summary>
    [Guid("C7AA9DEE-48D0-11D1-8B94-444553540000")]
    [ComImport()]
    [TypeLibType(4160)]
    public interface PivotLabel
    {
        
        /// <summary>Label caption</summary>
        [DispId(1610743808)]
        string Caption
        {
            // Returned as a BSTR converted to a managed string.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743808)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743808)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>Horizontal alignment</summary>
        [DispId(1610743810)]
        PivotHAlignmentEnum HAlignment
        {
            // Read as the integer value of PivotHAlignmentEnum.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743810)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743810)]
            [param: In()]
            set;
        }
        
        /// <summary>Fore color used in the label area (/xl/reference/MSOCOREREF.xml#plna_MSO.XlRgbColor)</summary>
        [DispId(1610743812)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.Struct)]
        object get_ForeColor();
        
        /// <summary>Fore color used in the label area (/xl/reference/MSOCOREREF.xml#plna_MSO.XlRgbColor)</summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610743812)]
        void set_ForeColor([In()] [MarshalAs(UnmanagedType.Struct)] ref object Color);
        
        /// <summary>Back color used in the label area (/xl/reference/MSOCOREREF.xml#plna_MSO.XlRgbColor)</summary>
        [DispId(1610743814)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.Struct)]
        object get_BackColor();
        
        /// <summary>Back color used in the label area (/xl/reference/MSOCOREREF.xml#plna_MSO.XlRgbColor)</summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610743814)]
        void set_BackColor([In()] [MarshalAs(UnmanagedType.Struct)] ref object Color);
        
        /// <summary>Specifies if label area will be shown</summary>
        [DispId(1610743816)]
        bool Visible
        {
            // Shows or hides the whole label area, independent of its caption text.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743816)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743816)]
            [param: In()]
            set;
        }
        
        /// <summary>Font descriptor</summary>
        [DispId(1610743818)]
        PivotFont Font
        {
            // Font has only a getter. Bold, size, color and the other font settings are changed on
            // the returned PivotFont, and the label keeps that same font object.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743818)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
    
    /// <summary>
    /// PivotMember is one item of a field. ParentMember and ChildMembers walk the hierarchy, Field
    /// leads back to the owning field, and IsTotal separates total members from data members.
    /// </summary>
    [Guid("C7AA9DF6-48D0-11D1-8B94-444553540000")]
    [ComImport()]
    [TypeLibType(4160)]
    public interface PivotMember
    {
        
        /// <summary>Full member name, including parent member names if necessary.</summary>
        [DispId(6023)]
        string Name
        {
            // Name is read-only and may include parent names, while UniqueName below is a separate
            // property. Don't use one in place of the other.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(6023)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>Member's caption</summary>
        [DispId(1610743809)]
        string Caption
        {
            // Caption is writable while Name is not, so renaming a member for display changes only
            // this text.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743809)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            // The setter takes a managed string marshaled as a BSTR, like the getter.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743809)]
            [TypeLibFunc(0x40)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>Variant value of the member</summary>
        [DispId(1610743811)]
        object Value
        {
            // Value is a VARIANT, so the boxed managed type depends on the data. An empty VARIANT
            // arrives as null, so check for null before unboxing or casting.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743811)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
        }
        
        /// <summary>Specifies if members fieldset are expanded or not</summary>
        [DispId(1610743812)]
        bool Expanded
        {
            // Expanded is a read-write VARIANT_BOOL property that is set directly on the member.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743812)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743812)]
            [param: In()]
            set;
        }
        
        /// <summary>Returns a child list for the current member</summary>
        [DispId(1610743814)]
        PivotMembers ChildMembers
        {
            // Returns another PivotMembers collection, so the calls can be chained to walk down
            // several levels.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743814)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>Returns a parent member</summary>
        [DispId(1610743815)]
        PivotMember ParentMember
        {
            // Returns a PivotMember interface, so repeated calls climb the hierarchy one level at
            // a time.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743815)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>Return a unique name of the member</summary>
        [DispId(1610743816)]
        string UniqueName
        {
            // Marshaled as a BSTR like Name, but read through its own DispId.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743816)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>Return width of the member's area in pixels</summary>
        [DispId(1610743817)]
        int width
        {
            // The lowercase name is kept as declared because COM binds by DispId; the value is in
            // pixels.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743817)]
            get;
        }
        
        /// <summary>Return height of the member's area in pixels</summary>
        [DispId(1610743818)]
        int height
        {
            // Pixel height, read-only like width.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743818)]
            get;
        }
        
        /// <summary>Indicates whether or not the current member is a total member.</summary>
        [DispId(1610743819)]
        bool IsTotal
        {
            // A VARIANT_BOOL flag with a getter only; it can't be changed from managed code.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743819)]
            get;
        }
        
        /// <summary>
        /// Links a member back to the PivotField it belongs to, so code holding only a member can
        /// reach the field's settings.
        /// </summary>
        [DispId(1610743820)]
        PivotField Field
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743820)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
    
    /// <summary>Defines a collection of the PivotMember objects</summary>
    [Guid("C7AA9DF5-48D0-11D1-8B94-444553540000")]
    [ComImport()]
    [TypeLibType(4160)]
    public interface PivotMembers : IEnumerable
    {
        /// <summary>
        /// IndexerName("Item") makes the C# indexer compile to a member named Item, which matches
        /// the default DispId 0. The index is marshaled as a VARIANT, so any boxed value can be
        /// passed, and the native collection decides which kinds it accepts.
        /// </summary>
        [IndexerName("Item")]
        [DispId(0)]
        PivotMember this[[In()] [MarshalAs(UnmanagedType.Struct)] object Index]
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>Return the member number in the collection</summary>
        [DispId(1610743809)]
        int Count
        {
            // The member count is a plain integer; it is read-only.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743809)]
            get;
        }
        
        /// <summary>
        /// DispId -4 is the standard COM enumerator id. The custom marshaler turns the native
        /// enumerator into an IEnumerator, so foreach works over the collection. The new modifier
        /// hides the inherited IEnumerable.GetEnumerator so this marshaled version is used.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [TypeLibFunc(0x1)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        
        /// <summary>Returns a total member in the collection</summary>
        [DispId(1610743811)]
        PivotMember TotalMember
        {
            // Returns the collection's total member as a separate property, not through the
            // indexer.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743811)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
    
    /// <summary>
    /// This enum gives the kind of change behind a query. The values run from 0 to 21 without gaps.
    /// </summary>
    public enum PivotQueryReasonEnum
    {
        
        plQueryReasonInsertFieldSet = 0,
        plQueryReasonRemoveFieldSet = 1,
        plQueryReasonInsertTotal = 2,
        plQueryReasonRemoveTotal = 3,
        plQueryReasonAllowDetailsChange = 4,
        plQueryReasonSortDirectionChange = 5,
        plQueryReasonSortOnChange = 6,
        plQueryReasonSortOnScopeChange = 7,
        plQueryReasonFilterFunctionChange = 8,
        plQueryReasonFilterMemberChange = 9,
        plQueryReasonIsIncludedChange = 10,
        plQueryReasonExpressionChange = 11,
        plQueryReasonDisplayEmptyMembersChange = 12,
        plQueryReasonTotalFunctionChange = 13,
        /// <summary>
        /// 14 is a reason of its own, apart from the specific setting changes listed around it.
        /// </summary>
        plQueryReasonUser = 14,
        plQueryReasonDataSourceChange = 15,
        plQueryReasonDataMemberChange = 16,
        plQueryReasonGroupOnChange = 17,
        /// <summary>
        /// Unknown sits at 18, not at the end, so a range test such as reason &gt;=
        /// plQueryReasonUnknown also catches the group offset, group interval and is-filtered
        /// changes at 19 to 21.
        /// </summary>
        plQueryReasonUnknown = 18,
        plQueryReasonGroupOffsetChange = 19,
        plQueryReasonGroupIntervalChange = 20,
        plQueryReasonIsFilteredChange = 21,
    }
    
    /// <summary>Range of cells</summary>
    [Guid("F4F83970-7735-11D1-8F07-00600893B533")]
    [ComImport()]
    [TypeLibType(4160)]
    public interface PivotRange
    {
        
        /// <summary>Top left corner of the range</summary>
        [DispId(1610743808)]
        PivotCell TopLeft
        {
            // TopLeft and BottomRight are cell objects, not coordinates; together they bound the
            // range.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743808)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>Button right corner of the range</summary>
        [DispId(1610743809)]
        PivotCell BottomRight
        {
            // Read-only like TopLeft; the range can't be resized through this interface.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743809)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
    
    /// <summary>PivotTable object class</summary>
    [Guid("0002E520-0000-0000-C000-000000000046")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("OWC.IPivotControlEvents\0\0")]
    [ComImport()]
    [TypeLibType(34)]
    public class PivotTableClass : IPivotControl, PivotTable, IPivotControlEvents_Event
    {
        
        /// <summary>
        /// PivotTableClass methods are extern virtual with no body. Constructing the class creates
        /// the COM object for its GUID, and each call is forwarded by DispId. Export defaults to an
        /// empty FileName and the plExportActionOpenInExcel action when arguments are omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743828)]
        public virtual extern void Export([In()] [MarshalAs(UnmanagedType.BStr)] string FileName="", [In()] 
PivotExportActionEnum Action=PivotExportActionEnum.plExportActionOpenInExcel);
        
        /// <summary>
        /// The let_ prefix with SpecialName marks a property put by value; here it hands the native
        /// object an MSDATASRC.DataSource interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610743829)]
        public virtual extern void let_DataSource([In()] [MarshalAs(UnmanagedType.Interface)] MSDATASRC.DataSource DataSource);
        
        /// <summary>Indicates/sets PivotTable's background color in 0x00BBGGRR ("/xl/reference/MSOCOREREF.xml#plna_MSO.XlRgbColor") format.</summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(6014)]
        [TypeLibFunc(0x4)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object get_BackColor();
        
        /// <summary>
        /// The color is passed by ref, so the caller must supply a variable. In the 0x00BBGGRR
        /// format the getter's summary gives, object c = 0x000000FF; set_BackColor(ref c) sets red,
        /// because red is the lowest byte.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(6014)]
        [TypeLibFunc(0x4)]
        public virtual extern void set_BackColor([In()] [MarshalAs(UnmanagedType.Struct)] ref object BackColor);
        
        /// <summary>
        /// Refresh takes no arguments and returns nothing; any failure comes back as a
        /// COMException.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743848)]
        public virtual extern void Refresh();
        
        /// <summary>
        /// Omitted arguments default to the file pivot.gif, the filter name gif, and a size of 1024
        /// by 1024 pixels.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743857)]
        public virtual extern void ExportPicture([In()] [MarshalAs(UnmanagedType.BStr)] string FileName="pivot.gif", [In()] 
[MarshalAs(UnmanagedType.BStr)] string FilterName="gif", [In()] 
int width=1024, [In()] 
int height=1024);
        
        /// <summary>
        /// LocateDataSource takes no arguments and returns nothing; it carries a type-library flag
        /// like the Caption setter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(0x40)]
        [DispId(1610743866)]
        public virtual extern void LocateDataSource();
        
        /// <summary>
        /// Selection is an optional IDispatch parameter; omitting it passes a missing value, not
        /// null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743869)]
        public virtual extern void Copy([In()] [Optional()] [MarshalAs(UnmanagedType.IDispatch)] object Selection);
    }
    
    /// <summary>
    /// This enum holds the choices for expanding members.
    /// </summary>
    public enum PivotTableMemberExpandEnum
    {
        
        /// <summary>
        /// Zero is automatic, so an uninitialized value of this enum means automatic expansion.
        /// </summary>
        plMemberExpandAutomatic = 0,
        plMemberExpandAlways = 1,
        plMemberExpandNever = 2,
    }
    
    /// <summary>
    /// This enum gives why the table changed: five values from 0 to 4.
    /// </summary>
    public enum PivotTableReasonEnum
    {
        
        plPivotTableReasonTotalAdded = 0,
        plPivotTableReasonTotalDeleted = 1,
        plPivotTableReasonFieldSetAdded = 2,
        plPivotTableReasonFieldSetDeleted = 3,
        /// <summary>
        /// Field has only an added value here, while totals and field sets each have both an added
        /// and a deleted value.
        /// </summary>
        plPivotTableReasonFieldAdded = 4,
    }
}
