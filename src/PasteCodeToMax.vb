''' <summary>
''' Sends one line of script text into a child edit control of a given top-level window and submits
''' it. pasteCode walks the window tree by class name (StatusPanel, then a #32770 dialog), takes the
''' sibling that follows the dialog's first child, sets that control's text with WM_SETTEXT,
''' delivers a carriage-return character with WM_CHAR, and then resets the text to a bare line
''' break.
''' </summary>
Public Class PasteCodeToMax

    Public Declare Function FindWindowA Lib "user32" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    Public Declare Function FindWindowExA Lib "user32" (ByVal hWnd As IntPtr, ByVal hWndChildAfterA As IntPtr, ByVal lpszClass As String, ByVal lpszWindow As String) As IntPtr
    Public Declare Function SendMessageA Lib "user32" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As String) As IntPtr
    Public Declare Function SendMessageA Lib "user32" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    Public Declare Function GetWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal wCmd As Integer) As IntPtr

	Private Const GW_CHILD = 5
    Private Const GW_HWNDNEXT = 2
    Private Const WM_SETTEXT = &HC
    Private Const WM_CHAR = &H102

    Public Shared Sub pasteCode(ByVal c1 As Integer, ByVal code As String)

        ' c1 is the top-level window handle, passed as an Integer and widened to IntPtr.
        Dim maxHWND As IntPtr = c1
        Dim zeroHWND As IntPtr = IntPtr.Zero
        Dim maxRelayHWND, dialogHWND, scintHWND, mHWND As IntPtr

        maxRelayHWND = FindWindowExA(maxHWND, zeroHWND, "StatusPanel", vbNullString)
        dialogHWND = FindWindowExA(maxRelayHWND, zeroHWND, "#32770", vbNullString)
        scintHWND = FindWindowExA(dialogHWND, zeroHWND, "MXS_Scintilla", vbNullString)

        ' The target control is resolved only when the dialog was found; otherwise mHWND stays
        ' IntPtr.Zero.
        If dialogHWND Then
            scintHWND = GetWindow(dialogHWND, GW_CHILD) 'The editbox of the MaxScript Listener.
            ' The window after the first child in z-order is the control that receives the text.
            mHWND = GetWindow(scintHWND, GW_HWNDNEXT)
        End If
				
		' WM_SETTEXT replaces rather than appends, so any earlier content is discarded; the
		' trailing CrLf ends the line.
		SendMessageA(mHWND, WM_SETTEXT, IntPtr.Zero, code & vbCrLf)
        ' Character code 13 is sent only after the text is in place, so the control sees the
        ' completed line.
        SendMessageA(mHWND, WM_CHAR, New IntPtr(13), New IntPtr(1835009))
		' Leaves the control holding just a line break for the next call.
		SendMessageA(mHWND, WM_SETTEXT, IntPtr.Zero, vbCrLf)
		Return
	End Sub

End Class
