/*
 * Defines COM enumerations for chart, pivot and data page settings. Each member's number, not its
 * name or position, is what crosses to the native side, so values must stay as declared even where
 * they are out of order or negative.
 */
namespace OWC {
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid ties each enum to its type library entry. These two members start at 12 rather than
    /// 0.
    /// </summary>
    [Guid("D6EC0D30-A1DB-11D1-AB50-00C04FAC684D")]
    public enum ChartErrorBarCustomValuesEnum {
        chErrorBarPlusValues = 12,
        chErrorBarMinusValues = 13
    }

    [Guid("4A57F901-4024-11D1-B729-00A0C9056057")]
    public enum ChartErrorBarDirectionEnum {
        /// <summary>
        /// X is 1 and Y is 0 despite the listing order, so casting (ChartErrorBarDirectionEnum)0
        /// yields chErrorBarDirectionY.
        /// </summary>
        chErrorBarDirectionX = 1,
        chErrorBarDirectionY = 0
    }

    [Guid("C454887E-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartErrorBarIncludeEnum {
        chErrorBarIncludeBoth = 2,
        chErrorBarIncludeMinusValues = 1,
        chErrorBarIncludePlusValues = 0
    }

    [Guid("C454887F-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartErrorBarTypeEnum {
        chErrorBarTypeCustom = 2,
        chErrorBarTypeFixedValue = 0,
        chErrorBarTypePercent = 1
    }

    [Guid("8CD43152-6C8D-11D1-8E67-00C04FAC6842")]
    public enum ChartFillStyleEnum {
        /// <summary>
        /// chNone is -1 and chSolid is 0, so default(ChartFillStyleEnum) is chSolid.
        /// </summary>
        chNone = -1,
        chSolid = 0
    }

    [Guid("C4548886-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartLegendPositionEnum {
        /// <summary>
        /// Automatic is 0, so a default-initialised field of this type reads as
        /// chLegendPositionAutomatic.
        /// </summary>
        chLegendPositionAutomatic = 0,
        chLegendPositionBottom = 2,
        chLegendPositionLeft = 3,
        chLegendPositionRight = 4,
        chLegendPositionTop = 1
    }

    [Guid("C454888A-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartMarkerStyleEnum {
        chMarkerStyleCircle = 8,
        chMarkerStyleDash = 7,
        chMarkerStyleDiamond = 2,
        chMarkerStyleDot = 6,
        chMarkerStyleNone = 0,
        chMarkerStylePlus = 9,
        chMarkerStyleSquare = 1,
        chMarkerStyleStar = 5,
        chMarkerStyleTriangle = 3,
        chMarkerStyleX = 4
    }

    [Guid("D880A870-AF0B-11D1-AB57-00C04FAC684D")]
    public enum ChartPivotDataReferenceEnum {
        /// <summary>
        /// Every member is negative, so default(ChartPivotDataReferenceEnum) is 0, which matches no
        /// named member.
        /// </summary>
        chPivotColAggregates = -3,
        chPivotColumns = -1,
        chPivotRowAggregates = -4,
        chPivotRows = -2
    }

    [Guid("C454888B-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartScaleOrientationEnum {
        chScaleOrientationMaxMin = 1,
        chScaleOrientationMinMax = 0
    }

    [Guid("C454888C-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartScaleTypeEnum {
        chScaleTypeLinear = 0,
        chScaleTypeLogarithmic = 1
    }

    [Guid("735E6290-9D01-11D1-A881-00C04FAC6830")]
    public enum ChartSelectionsEnum {
        chSelectionAxis = 0,
        chSelectionChart = 1,
        chSelectionDataLabels = 3,
        chSelectionErrorbars = 4,
        chSelectionGridlines = 5,
        chSelectionLegend = 6,
        chSelectionLegendEntry = 7,
        /// <summary>
        /// chSelectionNone is -1 while 0 is chSelectionAxis, so default(ChartSelectionsEnum) means
        /// the axis, not an empty selection.
        /// </summary>
        chSelectionNone = -1,
        chSelectionPlotArea = 2,
        chSelectionPoint = 8,
        chSelectionSeries = 9,
        chSelectionTitle = 10,
        chSelectionTrendline = 11,
        chSelectionWebChart = 12
    }

    [Guid("C4548885-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartSeriesByEnum {
        chSeriesByColumns = 1,
        chSeriesByRows = 0
    }

    [Guid("D8B212B0-8E00-11D1-A880-00C04FAC6830")]
    public enum ChartSeriesScalingsEnum {
        chCategoryScaling = 0,
        chValueScaling = 1,
        chValueScaling1 = 2,
        chValueScaling2 = 3
    }

    [Guid("C4548883-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartSizeRepresentsEnum {
        chSizeIsArea = 1,
        chSizeIsWidth = 0
    }

    [Guid("4A57F900-4024-11D1-B729-00A0C9056057")]
    public enum ChartSpecialDataSourcesEnum {
        /// <summary>
        /// Both values are negative, and 0 is not a named member.
        /// </summary>
        chDataLiteral = -1,
        chDataNone = -2
    }

    [Guid("C4548871-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartTickMarkEnum {
        /// <summary>
        /// Automatic is 0 and None is 1, so a default value is chTickMarkAutomatic.
        /// </summary>
        chTickMarkAutomatic = 0,
        chTickMarkCross = 4,
        chTickMarkInside = 2,
        chTickMarkNone = 1,
        chTickMarkOutside = 3
    }

    [Guid("C454888D-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartTitlePositionEnum {
        chTitlePositionAutomatic = 0,
        chTitlePositionBottom = 2,
        chTitlePositionLeft = 3,
        chTitlePositionRight = 4,
        chTitlePositionTop = 1
    }

    [Guid("C454888E-33BE-11D1-BEEE-006097DBEFEF")]
    public enum ChartTrendlineTypeEnum {
        chTrendlineTypeExponential = 0,
        chTrendlineTypeLinear = 1,
        chTrendlineTypeLogarithmic = 2,
        chTrendlineTypePolynomial = 3,
        chTrendlineTypePower = 4
    }

    [Guid("CDA9E530-B49B-11D1-A88A-00C04FAC6830")]
    public enum ChartWizardTypeEnum {
        chWizardChartType = 1,
        chWizardFull = 0,
        chWizardSourceData = 2
    }

    /// <summary>
    /// This enum is hidden in the type library. Its values run from 1 to 3, with no member at 0.
    /// </summary>
    [Guid("20CEB8B0-6C2A-11D1-8348-00C04FAC67D7"), TypeLibType(TypeLibTypeFlags.FHidden)]
    public enum DaAttrEnum {
        daLength = 1,
        daPrecision = 2,
        daScale = 3
    }

    [Guid("C061D160-B152-11D1-83A3-00C04FAC67D7")]
    public enum DaPivotLocationEnum {
        dplColumnArea = 2,
        dplDataArea = 4,
        dplDetails = 5,
        dplFilterArea = 3,
        dplRowArea = 1
    }

    /// <summary>
    /// No Guid is given, and the type is restricted and hidden. The members use separate bits, 1
    /// and 2, but the enum lacks [Flags], so a combined value of 3 prints as a bare number.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FRestricted | TypeLibTypeFlags.FHidden)]
    public enum DataPageDesignerFlags {
        designFlagDontCleanup = 2,
        designFlagDontDelete = 1
    }
}
