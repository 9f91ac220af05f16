Imports System.Runtime.InteropServices

''' <summary>
''' The user32 and gdi32 structures, constants and functions that the themed controls call,
''' declared as on Windows.
''' </summary>
Public Class Win32

    ''' <summary>
    ''' Message numbers kept as plain Integer constants that compare directly with Message.Msg;
    ''' WM_NOTIFY and WM_NCDESTROY are in the WM enum instead.
    ''' </summary>
    Public Const WM_SETFOCUS As Integer = &H7
    Public Const WM_KILLFOCUS As Integer = &H8
    Public Const WM_PAINT As Integer = &HF
    Public Const WM_ERASEBKGND As Integer = &H14
    Public Const WM_NCPAINT As Integer = &H85
    ''' <summary>
    ''' SM_CXEDGE is an index for GetSystemMetrics, which returns the edge width in pixels, and
    ''' NULL_BRUSH is an index for GetStockObject.
    ''' </summary>
    Public Const SM_CXEDGE As Integer = 45
    Public Const NULL_BRUSH As Integer = 5

    Public Enum WM As Integer
        NOTIFY = &H4E
        NCDESTROY = &H82
    End Enum
    ''' <summary>
    ''' Notification codes are small negative numbers, so NMHDR.code is an Integer and the range
    ''' checks in px_ListView compare signed values.
    ''' </summary>
    Public Enum NM As Integer
        NM_RCLICK = -5
        NM_CUSTOMDRAW = -12
    End Enum
    ''' <summary>
    ''' CDDS_ITEMPREPAINT is CDDS_PREPAINT with the item bit &amp;H10000 set, so each stage is a
    ''' distinct value and px_ListView can test them by equality.
    ''' </summary>
    Public Enum CDDS As Integer
        CDDS_PREPAINT = &H1
        CDDS_POSTPAINT = &H2
        CDDS_ITEMPREPAINT = &H10001
    End Enum
    ''' <summary>
    ''' These are bit flags, so the prepaint answer combines NOTIFYITEMDRAW and NOTIFYPOSTPAINT with
    ''' Or into &amp;H30.
    ''' </summary>
    Public Enum CDRF As Integer
        CDRF_SKIPDEFAULT = &H4
        CDRF_NOTIFYPOSTPAINT = &H10
        CDRF_NOTIFYITEMDRAW = &H20
    End Enum
    Public Enum GDI_PEN As Integer
        DC_PEN = 19
    End Enum
    Public Enum GDI_BRUSH As Integer
        DC_BRUSH = 18
    End Enum
    Public Enum GDI_BACK As Integer
        TRANSPARENT = 1
        OPAQUE = 2
    End Enum
    Public Enum SBARG As Integer
        SB_HORZ = 0
        SB_VERT = 1
        SB_CTL = 2
    End Enum
    ''' <summary>
    ''' The flags are added together into DrawText's format argument; in px_ListView they sum to
    ''' &amp;H4024 plus the alignment.
    ''' </summary>
    Public Enum DT As Integer
        DT_VCENTER = &H4
        DT_SINGLELINE = &H20
        DT_PATH_ELLIPSIS = &H4000
    End Enum
    ''' <summary>
    ''' GWL_EXSTYLE is the index that GetWindowLongW and SetWindowLongW take to read or write the
    ''' extended style bits, two of which are listed in WS_EX.
    ''' </summary>
    Public Enum GWL As Integer
        GWL_EXSTYLE = -20
    End Enum
    Public Enum WS_EX As Integer
        WS_EX_LAYERED = &H80000
        WS_EX_COMPOSITED = &H2000000
    End Enum

    ''' <summary>
    ''' A sequential layout of four 32-bit fields matches the native RECT, so it can be passed ByRef
    ''' to GetClientRect, GetWindowRect and DrawText.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure RECT
        Public Left, Top, Right, Bottom As Integer
        Public Sub New(left As Integer, top As Integer, right As Integer, bottom As Integer)
            Me.Left = left : Me.Top = top : Me.Right = right : Me.Bottom = bottom
        End Sub
        ''' <summary>Returns a copy moved in by l and t and out by r and b on each side.</summary>
        Public Function Offset(l As Integer, t As Integer, r As Integer, b As Integer) As RECT
            ' Each argument is added to its edge: Offset(7, 0, -5, 0) on Left 10 and Right 110
            ' gives Left 17 and Right 105, which is the text padding Draw_Text uses.
            Return New RECT(Left + l, Top + t, Right + r, Bottom + b)
        End Function
        ''' <summary>
        ''' Called on a structure field, it overwrites that field in place, which is how
        ''' px_ListView's rc keeps the rectangle from the notification.
        ''' </summary>
        Public Sub Copy(rc As RECT)
            Left = rc.Left : Top = rc.Top : Right = rc.Right : Bottom = rc.Bottom
        End Sub
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure POINT
        Public X, Y As Integer
        Public Sub New(x As Integer, y As Integer)
            Me.X = x : Me.Y = y
        End Sub
    End Structure

    ''' <summary>A COLORREF: 0x00BBGGRR.</summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure RGB
        ''' <summary>
        ''' Alpha is dropped: Color.FromArgb(255, 128, 0) gives 255 Or (128 &lt;&lt; 8) Or (0
        ''' &lt;&lt; 16) = &amp;H80FF, and the single 32-bit field is marshalled like a COLORREF.
        ''' </summary>
        Public Value As UInteger
        Public Sub New(c As Color)
            Value = CUInt(c.R) Or (CUInt(c.G) << 8) Or (CUInt(c.B) << 16)
        End Sub
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure PAINTSTRUCT
        Public hdc As IntPtr
        Public fErase As Integer
        Public rcPaint As RECT
        Public fRestore As Integer
        Public fIncUpdate As Integer
        ''' <summary>
        ''' ByValArray with SizeConst 32 lays the reserved bytes inline, which keeps the structure
        ''' the size that BeginPaint and EndPaint expect.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)> Public rgbReserved As Byte()
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure NMHDR
        Public hwndFrom As IntPtr
        Public idFrom As IntPtr
        Public code As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure NMCUSTOMDRAW
        Public hdr As NMHDR
        Public dwDrawStage As Integer
        Public hdc As IntPtr
        Public rc As RECT
        ''' <summary>
        ''' The field is pointer-sized, like the native one; for header items it carries the column
        ''' index that px_ListView narrows with CInt.
        ''' </summary>
        Public dwItemSpec As IntPtr
        Public uItemState As Integer
        Public lItemlParam As IntPtr
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure NMLVCUSTOMDRAW
        Public nmcd As NMCUSTOMDRAW
        Public clrText As Integer
        Public clrTextBk As Integer
        Public iSubItem As Integer
    End Structure

    ''' <summary>
    ''' A Declare without Ansi or Unicode marshals strings as Ansi, so the two string-taking
    ''' functions are declared Unicode and bind the W entry points.
    ''' </summary>
    Public Declare Function BeginPaint Lib "user32" (hWnd As IntPtr, ByRef lpPaint As PAINTSTRUCT) As IntPtr
    Public Declare Function EndPaint Lib "user32" (hWnd As IntPtr, ByRef lpPaint As PAINTSTRUCT) As Boolean
    Public Declare Function GetDC Lib "user32" (hWnd As IntPtr) As IntPtr
    Public Declare Function GetWindowDC Lib "user32" (hWnd As IntPtr) As IntPtr
    Public Declare Function ReleaseDC Lib "user32" (hWnd As IntPtr, hDC As IntPtr) As Integer
    Public Declare Function GetClientRect Lib "user32" (hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    Public Declare Function GetWindowRect Lib "user32" (hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    Public Declare Function GetSystemMetrics Lib "user32" (nIndex As Integer) As Integer
    Public Declare Function InvalidateRect Lib "user32" (hWnd As IntPtr, lpRect As IntPtr, bErase As Boolean) As Boolean
    Public Declare Function RedrawWindow Lib "user32" (hWnd As IntPtr, lprcUpdate As IntPtr, hrgnUpdate As IntPtr, flags As Integer) As Boolean
    Public Declare Function SetWindowPos Lib "user32" (hWnd As IntPtr, hWndInsertAfter As IntPtr, X As Integer, Y As Integer, cx As Integer, cy As Integer, uFlags As Integer) As Boolean
    Public Declare Function GetWindowLongW Lib "user32" (hWnd As IntPtr, nIndex As Integer) As Integer
    Public Declare Function SetWindowLongW Lib "user32" (hWnd As IntPtr, nIndex As Integer, dwNewLong As Integer) As Integer
    Public Declare Function SendMessageW Lib "user32" (hWnd As IntPtr, Msg As Integer, wParam As IntPtr, lParam As IntPtr) As IntPtr
    Public Declare Function EnableScrollBar Lib "user32" (hWnd As IntPtr, wSBflags As Integer, wArrows As Integer) As Boolean
    ''' <summary>
    ''' cchText counts UTF-16 characters, and px_ListView passes the string's length. The rectangle
    ''' is ByRef because DrawText takes a pointer to it.
    ''' </summary>
    Public Declare Unicode Function DrawText Lib "user32" Alias "DrawTextW" (hdc As IntPtr, lpchText As String, cchText As Integer, ByRef lprc As RECT, format As Integer) As Integer

    Public Declare Function GetStockObject Lib "gdi32" (i As Integer) As IntPtr
    Public Declare Function SelectObject Lib "gdi32" (hdc As IntPtr, h As IntPtr) As IntPtr
    Public Declare Function DeleteObject Lib "gdi32" (ho As IntPtr) As Boolean
    ''' <summary>
    ''' Each of these returns the previous colour, and the RGB structure is passed by value as one
    ''' 32-bit COLORREF.
    ''' </summary>
    Public Declare Function SetDCPenColor Lib "gdi32" (hdc As IntPtr, color As RGB) As RGB
    Public Declare Function SetDCBrushColor Lib "gdi32" (hdc As IntPtr, color As RGB) As RGB
    Public Declare Function SetTextColor Lib "gdi32" (hdc As IntPtr, color As RGB) As RGB
    Public Declare Function SetBkMode Lib "gdi32" (hdc As IntPtr, mode As Integer) As Integer
    Public Declare Function Rectangle Lib "gdi32" (hdc As IntPtr, left As Integer, top As Integer, right As Integer, bottom As Integer) As Boolean
    ''' <summary>
    ''' The array goes as a pointer to its first POINT, so cpt must not exceed its length;
    ''' px_ListView's arrow passes three points with a count of 3.
    ''' </summary>
    Public Declare Function Polyline Lib "gdi32" (hdc As IntPtr, apt As POINT(), cpt As Integer) As Boolean
    Public Declare Function Polygon Lib "gdi32" (hdc As IntPtr, apt As POINT(), cpt As Integer) As Boolean
    Public Declare Unicode Function ExtTextOutW Lib "gdi32" (hdc As IntPtr, x As Integer, y As Integer, options As Integer, ByRef lprect As RECT, lpString As String, c As Integer, lpDx As IntPtr) As Boolean
    Public Declare Function GetDeviceCaps Lib "gdi32" (hdc As IntPtr, index As Integer) As Integer

End Class
