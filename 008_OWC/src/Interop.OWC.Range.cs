/*
 * Declares managed views of two COM types so C# code can work with worksheet cell ranges and a
 * navigation control through runtime interop. No member has a managed body; every call is
 * marshaled by the runtime to a COM object, and the DispId on each member names the dispatch
 * member it maps to. Ranges are chained by calling members that return another Range, such as
 * Cells, Offset, Find or get_Range, and then reading or writing values on the result. Omitted
 * optional arguments are filled in from the attributes on each parameter.
 */
namespace OWC {
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Range is a COM interface imported by GUID. It has no InterfaceType attribute, so the runtime
    /// treats it as dual. Besides the DispIds, the order in which members are declared sets the
    /// vtable slots used for early-bound calls. Inserting, removing or reordering members,
    /// including the get_/set_ pairs below, shifts every later slot and sends calls to the wrong
    /// COM method.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    [System.Runtime.InteropServices.GuidAttribute("A7D3C540-2CED-11D1-B4D6-444553540000")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface Range : System.Collections.IEnumerable {
        
        /// <summary>
        /// Parameterless actions like this one act on the cells this Range covers. A failing
        /// HRESULT from the COM object surfaces as an exception thrown by the runtime, not as a
        /// return value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        void AutoFilter();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743809)]
        void AutoFitColumns();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
        void AutoFitRows();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743811)]
        void Clear();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
        void ClearFormats();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743813)]
        void ClearContents();
        
        /// <summary>
        /// RangeDest is optional and passed as a VARIANT (UnmanagedType.Struct). When a C# caller
        /// leaves it out, the compiler supplies Type.Missing, which the runtime marshals as a
        /// missing-parameter VARIANT rather than null, so the COM side can tell the argument was
        /// not given.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743814)]
        void Copy([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] [System.Runtime.InteropServices.OptionalAttribute()] object RangeDest);
        
        /// <summary>
        /// Arguments are handled the same way as in Copy. Whether a destination must be given is
        /// decided by the COM object, not by this declaration.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743815)]
        void Cut([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] [System.Runtime.InteropServices.OptionalAttribute()] object RangeDest);
        
        /// <summary>
        /// If NumberOfRows is omitted, C# passes -1 from DefaultParameterValue, so DeleteRows() is
        /// sent as DeleteRows(-1). The value is only forwarded, so callers who need a specific
        /// count must pass it explicitly.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743816)]
        void DeleteRows([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(((int)(-1)))] int NumberOfRows);
        
        /// <summary>
        /// Defaults work as in DeleteRows: DeleteColumns() sends -1 for NumberOfColumns.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743817)]
        void DeleteColumns([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(((int)(-1)))] int NumberOfColumns);
        
        /// <summary>
        /// Only What is required. The enum arguments and MatchCase default to ssValues, ssPart,
        /// ssByRows, ssNext and false, so Find(x) is sent as Find(x, missing, ssValues, ssPart,
        /// ssByRows, ssNext, false). After is a VARIANT and, like Copy's destination, arrives as a
        /// missing parameter when omitted. The match comes back as another Range interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743818)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Range Find([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object What, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] [System.Runtime.InteropServices.OptionalAttribute()] object After, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(SheetFindLookInEnum.ssValues)] SheetFindLookInEnum FindLookIn, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(SheetFindLookAtEnum.ssPart)] SheetFindLookAtEnum FindLookAt, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(SheetSearchOrderEnum.ssByRows)] SheetSearchOrderEnum SearchOrder, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(SheetSearchDirectionEnum.ssNext)] SheetSearchDirectionEnum SearchDirection, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool MatchCase);
        
        /// <summary>
        /// FreezeDirection has no default, so every caller must pass a SheetFreezePanesEnum value,
        /// which is sent as the enum's underlying integer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743819)]
        void FreezePanes([System.Runtime.InteropServices.InAttribute()] SheetFreezePanesEnum FreezeDirection);
        
        /// <summary>
        /// Defaults work as in DeleteRows: InsertRows() sends -1 for NumberOfRows.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743820)]
        void InsertRows([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(((int)(-1)))] int NumberOfRows);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743821)]
        void InsertColumns([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(((int)(-1)))] int NumberOfColumns);
        
        /// <summary>
        /// File, Delimiters and TextQualifier are passed as BSTRs. If Delimiters is omitted it
        /// becomes an empty string, and ConsecutiveDelimAsOne becomes false. TextQualifier's
        /// default is the literal in its attribute, passed through unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743822)]
        void LoadText([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string File, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute("")] string Delimiters, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool ConsecutiveDelimAsOne, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute("\\042")] string TextQualifier);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743823)]
        void Merge();
        
        /// <summary>
        /// Both counts default to 0, so Offset() sends (0, 0) and Offset(2) sends (2, 0). The
        /// result is a separate Range interface pointer returned by the COM object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743824)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Range Offset([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(0)] int NumberOfRows, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(0)] int NumberOfColumns);
        
        /// <summary>
        /// Takes the same delimiter, consecutive-delimiter and qualifier arguments, with the same
        /// defaults, as LoadText. The first argument is a BSTR named Text instead of File.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743825)]
        void ParseText([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Text, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute("")] string Delimiters, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool ConsecutiveDelimAsOne, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute("\\042")] string TextQualifier);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743826)]
        void Paste();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743827)]
        void Select();
        
        /// <summary>
        /// Defaults are ColumnKey 1, SheetSortOrderEnum.ssAscending and SheetYesNoGuessEnum.ssNo,
        /// so Sort() sends (1, ssAscending, ssNo). ColumnKey is a plain int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743828)]
        void Sort([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(1)] int ColumnKey, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(SheetSortOrderEnum.ssAscending)] SheetSortOrderEnum Order, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(SheetYesNoGuessEnum.ssNo)] SheetYesNoGuessEnum YesNoGuessHeader);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743829)]
        void Show();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743830)]
        void UnMerge();
        
        /// <summary>
        /// DispId 0 is the standard COM default member. IndexerNameAttribute gives the C# indexer
        /// the metadata name _Default. Row and Column are both optional VARIANTs, so range[1, 2]
        /// sends two boxed ints, and either argument can reach the COM side as a missing parameter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        [System.Runtime.CompilerServices.IndexerNameAttribute("_Default")]
        object this[[System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] [System.Runtime.InteropServices.OptionalAttribute()] object Row, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] [System.Runtime.InteropServices.OptionalAttribute()] object Column] {
            // The getter returns a VARIANT converted to object, so callers must check or convert
            // its runtime type before using it.
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
            get;
            // The assigned object is marshaled into a VARIANT, and its managed runtime type
            // decides the VARIANT type the COM object receives.
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            set;
        }
        
        /// <summary>
        /// Address is read-only and comes back as a BSTR converted to a managed string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743833)]
        string Address {
            [System.Runtime.InteropServices.DispIdAttribute(1610743833)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Borders, like the other interface-typed getters, returns a COM interface pointer wrapped
        /// by the runtime, not a managed copy of the data.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743834)]
        Borders Borders {
            [System.Runtime.InteropServices.DispIdAttribute(1610743834)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Cells returns a Range rather than a collection type, so the same members, including the
        /// indexer, get_Item and enumeration, can be used on its result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743835)]
        Range Cells {
            [System.Runtime.InteropServices.DispIdAttribute(1610743835)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Column, Row, Left, Top, height, width and Count are read-only ints; no setter is
        /// declared, so assigning them does not compile.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743836)]
        int Column {
            [System.Runtime.InteropServices.DispIdAttribute(1610743836)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743837)]
        Range Columns {
            [System.Runtime.InteropServices.DispIdAttribute(1610743837)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// ColumnWidth is split into get_/set_ methods because the getter returns a VARIANT while
        /// the setter takes an int, and a C# property can have only one type. Both share DispId
        /// 1610743838, so they reach the same COM property. The getter's result must be unboxed or
        /// converted by the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743838)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object get_ColumnWidth();
        
        /// <summary>
        /// This is the setter half of ColumnWidth. It takes an int directly, so no VARIANT
        /// conversion happens on the way in.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743838)]
        void set_ColumnWidth([System.Runtime.InteropServices.InAttribute()] int ColumnWidth);
        
        /// <summary>
        /// CurrentRegion, EntireColumn and EntireRow each return a new Range derived from this one,
        /// which can be chained with further Range calls.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743840)]
        Range CurrentRegion {
            [System.Runtime.InteropServices.DispIdAttribute(1610743840)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743841)]
        Range EntireColumn {
            [System.Runtime.InteropServices.DispIdAttribute(1610743841)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743842)]
        Range EntireRow {
            [System.Runtime.InteropServices.DispIdAttribute(1610743842)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Font returns an OWCFont interface, not a managed font type, so formatting is changed
        /// through that interface's own members.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743843)]
        OWCFont Font {
            [System.Runtime.InteropServices.DispIdAttribute(1610743843)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Formula is a read/write BSTR property. Because both directions use string, it can be one
        /// C# property; the getter and setter share one DispId and are told apart at the COM level
        /// as property get and put.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743844)]
        string Formula {
            [System.Runtime.InteropServices.DispIdAttribute(1610743844)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispIdAttribute(1610743844)]
            set;
        }
        
        /// <summary>
        /// Unlike Formula, FormulaLocal declares only a getter, so it cannot be assigned from C#.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743846)]
        string FormulaLocal {
            [System.Runtime.InteropServices.DispIdAttribute(1610743846)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// HasFormula is returned as a VARIANT rather than a bool. A direct (bool) cast throws
        /// InvalidCastException if the boxed value is any other type, so check the type first.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743847)]
        object HasFormula {
            [System.Runtime.InteropServices.DispIdAttribute(1610743847)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743848)]
        int height {
            [System.Runtime.InteropServices.DispIdAttribute(1610743848)]
            get;
        }
        
        /// <summary>
        /// Hidden is typed bool in both directions, so unlike Locked it fits in a single C#
        /// property.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743849)]
        bool Hidden {
            [System.Runtime.InteropServices.DispIdAttribute(1610743849)]
            get;
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.InteropServices.DispIdAttribute(1610743849)]
            set;
        }
        
        /// <summary>
        /// The split works like ColumnWidth. The getter returns a VARIANT while the setter takes a
        /// SheetHAlignEnum, so reading the value back means converting the object to the enum.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743851)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object get_HAlignment();

        [System.Runtime.InteropServices.DispIdAttribute(1610743851)]
        void set_HAlignment([System.Runtime.InteropServices.InAttribute()] SheetHAlignEnum HAlign);
        
        /// <summary>
        /// HTMLData is read-only and returned as a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743853)]
        string HTMLData {
            [System.Runtime.InteropServices.DispIdAttribute(1610743853)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Hyperlink and Interior return COM interface pointers whose members change that aspect of
        /// the cells.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743854)]
        Hyperlink Hyperlink {
            [System.Runtime.InteropServices.DispIdAttribute(1610743854)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743855)]
        Interior Interior {
            [System.Runtime.InteropServices.DispIdAttribute(1610743855)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// The indexer returns a cell value as a VARIANT, but get_Item returns a Range interface,
        /// requires Row, and leaves only Column optional. It is declared as a method because C#
        /// cannot overload an indexer on return type alone.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743856)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Range get_Item([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Row, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] [System.Runtime.InteropServices.OptionalAttribute()] object Column);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743857)]
        int Left {
            [System.Runtime.InteropServices.DispIdAttribute(1610743857)]
            get;
        }
        
        /// <summary>
        /// The getter returns a VARIANT while set_Locked takes a bool, so Locked is exposed as a
        /// method pair instead of a property.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743858)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object get_Locked();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743858)]
        void set_Locked([System.Runtime.InteropServices.InAttribute()] bool Locked);
        
        /// <summary>
        /// MergeArea returns a Range interface. HasMergeCells below is a VARIANT and needs the same
        /// type check as HasFormula.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743860)]
        Range MergeArea {
            [System.Runtime.InteropServices.DispIdAttribute(1610743860)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743861)]
        object HasMergeCells {
            [System.Runtime.InteropServices.DispIdAttribute(1610743861)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
            get;
        }
        
        /// <summary>
        /// The getter returns a VARIANT while the setter takes a BSTR string, so a value read back
        /// must be converted before it can be compared with a string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743862)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object get_NumberFormat();

        [System.Runtime.InteropServices.DispIdAttribute(1610743862)]
        void set_NumberFormat([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string NumberFormat);
        
        /// <summary>
        /// Parent returns the owning Worksheet interface, which leads from a Range back to its
        /// sheet.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743864)]
        Worksheet Parent {
            [System.Runtime.InteropServices.DispIdAttribute(1610743864)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Cell1 is required and Cell2 is optional. Each managed argument is wrapped in a VARIANT
        /// according to its runtime type, and an omitted Cell2 arrives as a missing parameter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743865)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Range get_Range([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Cell1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] [System.Runtime.InteropServices.OptionalAttribute()] object Cell2);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743866)]
        int Row {
            [System.Runtime.InteropServices.DispIdAttribute(1610743866)]
            get;
        }
        
        /// <summary>
        /// The split works like ColumnWidth: a VARIANT getter and an int setter that share DispId
        /// 1610743867.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743867)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object get_RowHeight();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743867)]
        void set_RowHeight([System.Runtime.InteropServices.InAttribute()] int RowHeight);
        
        /// <summary>
        /// Rows, like Columns, returns a Range rather than a separate collection type.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743869)]
        Range Rows {
            [System.Runtime.InteropServices.DispIdAttribute(1610743869)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Text is a read-only VARIANT. Value below is the read/write member at the same level.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743870)]
        object Text {
            [System.Runtime.InteropServices.DispIdAttribute(1610743870)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743871)]
        int Top {
            [System.Runtime.InteropServices.DispIdAttribute(1610743871)]
            get;
        }
        
        /// <summary>
        /// Value is read and written as a VARIANT. An assigned object is marshaled by its runtime
        /// type, and assigning null sends an empty VARIANT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743872)]
        object Value {
            [System.Runtime.InteropServices.DispIdAttribute(1610743872)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
            get;
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
            [System.Runtime.InteropServices.DispIdAttribute(1610743872)]
            set;
        }
        
        /// <summary>
        /// The split works like HAlignment: a VARIANT getter and a setter taking SheetVAlignEnum.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743874)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object get_VAlignment();

        [System.Runtime.InteropServices.DispIdAttribute(1610743874)]
        void set_VAlignment([System.Runtime.InteropServices.InAttribute()] SheetVAlignEnum VAlignment);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743876)]
        int width {
            [System.Runtime.InteropServices.DispIdAttribute(1610743876)]
            get;
        }
        
        /// <summary>
        /// Count is read-only. It comes from the COM object on each access and is not cached on the
        /// managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743877)]
        int Count {
            [System.Runtime.InteropServices.DispIdAttribute(1610743877)]
            get;
        }

        /// <summary>
        /// DispId -4 is the standard COM new-enumerator member. EnumeratorToEnumVariantMarshaler
        /// wraps the returned COM enumerator (IEnumVARIANT) in an IEnumerator, which lets this
        /// declaration satisfy IEnumerable and lets foreach walk a Range. Each item comes back as
        /// object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalTypeRef=typeof(System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler))]
        System.Collections.IEnumerator GetEnumerator();
    }
    
    /// <summary>
    /// This is a coclass imported by GUID. When C# code writes new RecordNavigationControlClass(),
    /// the runtime creates the COM object with that class id instead of a managed instance.
    /// ClassInterfaceType.None means no class interface is exposed, so callers go through the
    /// listed interfaces. ComSourceInterfaces takes a null-separated list of event interface names,
    /// which the runtime uses to connect handlers on _NavigationEvent_Event to the object's events.
    /// </summary>
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("OWC._NavigationEvent\0\0")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(34)))]
    [System.Runtime.InteropServices.GuidAttribute("0002E531-0000-0000-C000-000000000046")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public class RecordNavigationControlClass : INavigationControl, RecordNavigationControl, _NavigationEvent_Event {
        
        /// <summary>
        /// It is extern with MethodImplOptions.InternalCall, so there is no managed body; the
        /// runtime forwards the call to the COM object under DispId 717. navbtn is sent as the
        /// enum's underlying integer, and the answer comes back as a bool.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(717)]
        public virtual extern bool IsButtonEnabled([System.Runtime.InteropServices.InAttribute()] NavButtonEnum navbtn);
    }
}
