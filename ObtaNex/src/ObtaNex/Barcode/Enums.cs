/*
 * Public option values for the Linear class, which converts each one to what the renderer takes
 * just before drawing. Symbology, FNC1 and CodabarStartStopChar go through switch mappings in
 * Linear, BarcodeUnit and Rotate through BarcodeUtils, and ECI is cast to its number directly.
 */
namespace ObtaNex.Barcode
{
    public enum Symbology
    {
        /// <summary>
        /// Declaration order does not give the renderer's type codes. Linear.getSymbology maps each
        /// member, and the DATABAR members go to the RSS constants, so a new member also needs a
        /// case there or it is drawn as CODE128.
        /// </summary>
        CODABAR, CODE11, CODE2OF5, INTERLEAVED25, CODE39, CODE39EX, CODE93, CODE128, CODE128A, CODE128B, CODE128C, EAN128,
        EAN8, EAN8_2, EAN8_5, EAN13, EAN13_2, EAN13_5, ISBN, ISBN_2, ISBN_5, ISSN, ISSN_2, ISSN_5, ITF14, IDENTCODE, LEITCODE,
        MSI, MSI10, MSI11, MSI1010, MSI1110, ONECODE, PLANET, POSTNET, RM4SCC, UPCA, UPCA_2, UPCA_5, UPCE, UPCE_2, UPCE_5,
        DATABAR, DATABAR_STACKED, DATABAR_STACKEDOMNI, DATABAR_LIMITED, DATABAR_EXPANDED, DATABAR_EXPANDEDSTACKED
    }

    /// <summary>
    /// Changing Linear.BarcodeUnit rescales the stored lengths from the old unit to the new one at
    /// the current resolution.
    /// </summary>
    public enum BarcodeUnit { PIXEL, CM, INCH }

    public enum Rotate { Rotate0, Rotate90, Rotate180, Rotate270 }

    public enum FNC1 { FNC1_NONE, FNC1_1ST_POS, FNC1_2ND_POS }

    /// <summary>Passed to the renderer as its number.</summary>
    public enum ECI { ECI_DEFAULT = 3 }

    /// <summary>
    /// Read only for ITF14, where Frame becomes renderer style 1 and TopBottom becomes style 2.
    /// </summary>
    public enum BearerBarStyle { Frame, TopBottom }

    public enum CodabarStartStopChar { A, B, C, D }

    public enum PDF417DataMode { Auto, Text, Byte, Numeric }

    public enum PDF417ECL { Level_0, Level_1, Level_2, Level_3, Level_4, Level_5, Level_6, Level_7, Level_8 }

    public enum PDF417FunctionMode { None, Reader_Initialisation }

    public enum DataMatrixDataMode { ASCII, C40, Text, X12, Edifact, Base256 }

    public enum DataMatrixFormatMode
    {
        Format_10X10, Format_12X12, Format_14X14, Format_16X16, Format_18X18, Format_20X20, Format_22X22, Format_24X24,
        Format_26X26, Format_32X32, Format_36X36, Format_40X40, Format_44X44, Format_48X48, Format_52X52, Format_64X64,
        Format_72X72, Format_80X80, Format_88X88, Format_96X96, Format_104X104, Format_120X120, Format_132X132, Format_144X144,
        Format_8X18, Format_8X32, Format_12X26, Format_12X36, Format_16X36, Format_16X48
    }

    public enum DataMatrixFunctionMode { None, Reader_Programming, Macro5, Macro6 }

    /// <summary>The numbers are Segments.SegmentEncoder's sysMode values.</summary>
    public enum QRCodeDataMode { Auto = 0, AlphaNumeric = 1, Byte = 2, Numeric = 3, Kanji = 4 }

    public enum QRCodeECL { L, M, Q, H }

    public enum QRCodeVersion
    {
        Auto, V1, V2, V3, V4, V5, V6, V7, V8, V9, V10, V11, V12, V13, V14, V15, V16, V17, V18, V19, V20,
        V21, V22, V23, V24, V25, V26, V27, V28, V29, V30, V31, V32, V33, V34, V35, V36, V37, V38, V39, V40
    }

    /// <summary>0 to 7, the index Segments.SegmentEncoder uses for its tables.</summary>
    public enum MicroQRCodeVersion { M1, M2_L, M2_M, M3_L, M3_M, M4_L, M4_M, M4_Q }
}
