/*
 * Exposes one chart axis of a COM chart component. It covers where the axis crosses another axis,
 * its gridlines, tick marks and tick labels, major and minor units, title, name, number format and
 * position. It also links to its WCScaling, its Font and Line, and its parent WCChart, and
 * Select() acts on the axis. Every accessor is an InternalCall forwarded to the component, so any
 * validation or side effect of a write happens there. Members are bound through the vtable in
 * declaration order.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace OWC
{
    [ComImport]
    [Guid("788D6E09-2FE9-11D1-9939-00C04FB937E1")]
    [TypeLibType(4160)]
    public interface WCAxis
    {
        [DispId(1610743808)]
        ChartAxisCrossesEnum Crosses
        {
            // The enum is marshaled as I4 and cast back without a range check, so an undefined
            // value from the component still arrives as a ChartAxisCrossesEnum.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743808)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743808)]
            set;
        }

        [DispId(1610743810)]
        double CrossesAtValue
        {
            // R8 is a 64-bit double; the setter needs no MarshalAs because double is passed
            // unchanged.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.R8)]
            [DispId(1610743810)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [DispId(1610743810)]
            set;
        }

        /// <summary>
        /// CrossingAxis is a WCAxis in both directions, so reading and assigning it moves interface
        /// pointers between this axis and another one.
        /// </summary>
        [DispId(1610743812)]
        WCAxis CrossingAxis
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610743812)]
            get;
            // The assigned axis is passed as an interface pointer; whether null or an axis from
            // another chart is accepted is up to the component.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610743812)]
            set;
        }

        [DispId(1610743814)]
        OWCFont Font
        {
            // Font is read-only; callers change the axis font through the returned OWCFont.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610743814)]
            get;
        }

        [DispId(1610743815)]
        bool HasAutoMajorUnit
        {
            // HasAutoMajorUnit and MajorUnit are separate properties here, and this interface does
            // not show how the component links them.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610743815)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610743815)]
            set;
        }

        /// <summary>
        /// This flag crosses as VARIANT_BOOL and converts to a managed bool in both directions.
        /// </summary>
        [DispId(1610743817)]
        bool HasAutoMinorUnit
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610743817)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610743817)]
            set;
        }

        /// <summary>
        /// Both gridline flags are plain VARIANT_BOOL switches, and the MajorGridlines and
        /// MinorGridlines getters return the matching WCGridlines objects.
        /// </summary>
        [DispId(1610743819)]
        bool HasMajorGridlines
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610743819)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610743819)]
            set;
        }

        [DispId(1610743821)]
        bool HasMinorGridlines
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610743821)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610743821)]
            set;
        }

        /// <summary>
        /// HasTitle is a separate switch from the Title getter further down, which returns a
        /// WCTitle.
        /// </summary>
        [DispId(1610743823)]
        bool HasTitle
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610743823)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610743823)]
            set;
        }

        [DispId(1610743825)]
        Border Line
        {
            // Line is typed as Border and is read-only; its formatting is changed through the
            // returned object.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610743825)]
            get;
        }

        [DispId(1610743826)]
        WCGridlines MajorGridlines
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610743826)]
            get;
        }

        /// <summary>
        /// MajorTickMarks and MinorTickMarks are marshaled as I4 and cast to ChartTickMarkEnum
        /// without checking for defined values.
        /// </summary>
        [DispId(1610743827)]
        ChartTickMarkEnum MajorTickMarks
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743827)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743827)]
            set;
        }

        /// <summary>
        /// MajorUnit and MinorUnit are doubles marshaled as R8; the range of values the component
        /// accepts is not defined here.
        /// </summary>
        [DispId(1610743829)]
        double MajorUnit
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.R8)]
            [DispId(1610743829)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.R8)]
            [DispId(1610743829)]
            set;
        }

        [DispId(1610743831)]
        WCGridlines MinorGridlines
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610743831)]
            get;
        }

        [DispId(1610743832)]
        ChartTickMarkEnum MinorTickMarks
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743832)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743832)]
            set;
        }

        [DispId(1610743834)]
        double MinorUnit
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.R8)]
            [DispId(1610743834)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.R8)]
            [DispId(1610743834)]
            set;
        }

        /// <summary>
        /// The axis name crosses as a BSTR both ways; a null BSTR from the component comes back as
        /// null.
        /// </summary>
        [DispId(1610743836)]
        string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(1610743836)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(1610743836)]
            set;
        }

        /// <summary>
        /// Parent is typed as WCChart, unlike the IDispatch object Parent on TitleBar, so no cast
        /// is needed.
        /// </summary>
        [DispId(1610743838)]
        WCChart Parent
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610743838)]
            get;
        }

        /// <summary>
        /// Position uses the same enum type that WCAxes.Add takes as Pos, marshaled as I4.
        /// </summary>
        [DispId(1610743839)]
        ChartAxisPositionEnum Position
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743839)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743839)]
            set;
        }

        /// <summary>
        /// Scaling returns the WCScaling object; it has a getter only, so the scaling is changed
        /// through that object.
        /// </summary>
        [DispId(1610743841)]
        WCScaling Scaling
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610743841)]
            get;
        }

        [DispId(1610743842)]
        bool HasTickLabels
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610743842)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.VariantBool)]
            [DispId(1610743842)]
            set;
        }

        /// <summary>
        /// TickLabelSpacing and TickMarkSpacing are 32-bit integers; the valid range is not
        /// enforced on the managed side.
        /// </summary>
        [DispId(1610743844)]
        int TickLabelSpacing
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743844)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743844)]
            set;
        }

        [DispId(1610743846)]
        int TickMarkSpacing
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743846)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743846)]
            set;
        }

        [DispId(1610743848)]
        WCTitle Title
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610743848)]
            get;
        }

        /// <summary>
        /// Type has no setter, so it can only be set through the Type argument of WCAxes.Add.
        /// </summary>
        [DispId(1610743849)]
        ChartAxisTypeEnum Type
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743849)]
            get;
        }

        /// <summary>
        /// Index is read-only; how it relates to the VARIANT index used by the WCAxes indexer and
        /// Delete is not defined here.
        /// </summary>
        [DispId(1610743850)]
        int Index
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.I4)]
            [DispId(1610743850)]
            get;
        }

        [DispId(1610743851)]
        string NumberFormat
        {
            // NumberFormat crosses as a BSTR; the format text is passed to the component without
            // being parsed on the managed side.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(1610743851)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(1610743851)]
            set;
        }

        /// <summary>
        /// Select takes no arguments and returns nothing, so any error from the component surfaces
        /// as a COM exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743853)]
        void Select();
    }
}
