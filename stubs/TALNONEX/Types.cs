// Stand-in for the PDF-writing library behind TALNONEX.TALNONEX_Funcs: the enums and structs its callers
// (parts 003, 010, 005, 008) use. Units are PDF points, y up, origin at the bottom left; colours are
// COLORREF (0x00BBGGRR); handles are ints; a result with the high bit set is a failure.
using System.Runtime.InteropServices;

namespace TALNONEX
{
    public static partial class TALNONEX_Funcs
    {
        public enum PXC_StdInfoField { InfoField_Title, InfoField_Author, InfoField_Subject, InfoField_Keywords, InfoField_Creator, InfoField_Producer }
        public enum PXC_CompressionType { ComprType_C_None, ComprType_C_Deflate, ComprType_C_Auto }
        public enum PXC_LineCap { LineCap_Butt, LineCap_Round, LineCap_Square }
        public enum PXC_LineJoin { LineJoin_Miter, LineJoin_Round, LineJoin_Bevel }
        public enum PXC_FillRule { FillRule_Winding, FillRule_EvenOdd }
        public enum PXC_GradientMode { Gradient_Rect_H, Gradient_Rect_V, Gradient_Triangle }
        public enum PXC_HatchType { HatchType_Horizontal, HatchType_Vertical, HatchType_FDiagonal, HatchType_BDiagonal, HatchType_Cross, HatchType_DiagCross }
        // Values are the PDF text rendering modes (Tr).
        public enum PXC_TextRenderingMode
        {
            TextRenderingMode_Fill, TextRenderingMode_Stroke, TextRenderingMode_FillStroke, TextRenderingMode_None,
            TextRenderingMode_FillClip, TextRenderingMode_StrokeClip, TextRenderingMode_FillStrokeClip, TextRenderingMode_Clip
        }
        public enum PXC_TextPosition { TextPosition_Top, TextPosition_Baseline, TextPosition_Bottom }
        // Values follow the PDF transition styles (/Trans /S).
        public enum PXC_TransitionStyle { Trans_Replace, Trans_Split, Trans_Blinds, Trans_Box, Trans_Wipe, Trans_Dissolve, Trans_Glitter }

        [StructLayout(LayoutKind.Sequential)]
        public struct PXC_RectF { public double left, top, right, bottom; }
        [StructLayout(LayoutKind.Sequential)]
        public struct PXC_PointF { public double x, y; }
        [StructLayout(LayoutKind.Sequential)]
        public struct PXC_TRIVERTEX { public double x, y; public int color; }
        [StructLayout(LayoutKind.Sequential)]
        public struct GRADIENT_TRIANGLE { public int Vertex1, Vertex2, Vertex3; }
        [StructLayout(LayoutKind.Sequential)]
        public struct GRADIENT_RECT { public int UpperLeft, LowerRight; }
        [StructLayout(LayoutKind.Sequential)]
        public struct PXC_TextOptions { public int cbSize; public int fontID; public double fontSize; public PXC_TextPosition nTextPosition; }
        [StructLayout(LayoutKind.Sequential)]
        public struct PXC_DrawTextStruct { }
    }
}
