' Shows a balloon tip on a text box by sending EM_SHOWBALLOONTIP with a filled EDITBALLOONTIP
' structure; on platforms other than NT, or NT before 5.1, it shows a message box with the same
' title and text instead.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Environment
Public Class ETip
    ' constant.
    Private Const ECM_FIRST As Int32 = 5376
    ''' <summary>
    ''' Works out to 5376 + 3 = 5379.
    ''' </summary>
    Private Const EM_SHOWBALLOONTIP As Int32 = (ECM_FIRST + 3)
    Private Structure EDITBALLOONTIP
        Dim cbStruct As Int32
        <MarshalAs(UnmanagedType.LPWStr)> Dim pszTitle As String
        <MarshalAs(UnmanagedType.LPWStr)> Dim pszText As String
        Dim ttiIcon As Int32
    End Structure
    Public Enum BallonTipIcons As Int32
        None = 0
        Info = 1
        Exclamation = 2
        Critical = 3
        Blank = 4
    End Enum

    Public Shared Sub ShowEditTip(ByVal targetTextBox As TextBox, ByVal title As String, ByVal text As String, _
                                  ByVal tipIcon As BallonTipIcons, ByVal Style As MsgBoxStyle)
        Dim ebt As EDITBALLOONTIP
        ' Windows 5.1 (XP) and later get the balloon; older versions and other systems fall back
        ' to a message box.
        If Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version >= New Version(5, 1) Then
            ' cbStruct holds the marshalled size of this structure.
            ebt.cbStruct = Marshal.SizeOf(GetType(EDITBALLOONTIP))
            ebt.pszText = text
            ebt.pszTitle = title
            ' The enum value passes through as the icon number; for example, Exclamation sends 2.
            ebt.ttiIcon = CInt(tipIcon)
            ' wParam is 0, and the structure goes ByRef as lParam with both strings marshalled as
            ' wide strings.
            SendMessage(targetTextBox.Handle, EM_SHOWBALLOONTIP, 0, ebt)
        Else
            ' Style is used only here, and tipIcon is ignored on this path.
            MsgBox(text, Style, title)
        End If
    End Sub
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" ( _
    ByVal hWnd As IntPtr, ByVal wMsg As Int32, ByVal wParam As Int32, ByRef lParam As EDITBALLOONTIP) As Int32
End Class
