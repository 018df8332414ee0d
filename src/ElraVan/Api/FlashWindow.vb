Imports ElraVan.FolderMonitor
Imports System.Runtime.InteropServices

Namespace Global.ElraVan.Api
    ''' <summary>
    ''' Thin wrapper over the Win32 FlashWindowEx call that draws attention to a form.
    ''' </summary>
    Public Class FlashWindow

        ''' <summary>
        ''' Stop flashing. The system restores the window to its original state.
        ''' </summary>
        Private Const FLASHW_STOP As Integer = 0

        ''' <summary>
        ''' Flash the window caption.
        ''' </summary>
        Private Const FLASHW_CAPTION As Integer = 1

        ''' <summary>
        ''' Flash the taskbar button.
        ''' </summary>
        Private Const FLASHW_TRAY As Integer = 2

        ''' <summary>
        ''' Flash both the window caption and taskbar button.
        ''' This is equivalent to setting the FLASHW_CAPTION | FLASHW_TRAY flags.
        ''' </summary>
        Private Const FLASHW_ALL As Integer = 3

        ''' <summary>
        ''' Flash continuously, until the FLASHW_STOP flag is set.
        ''' </summary>
        Private Const FLASHW_TIMER As Integer = 4

        ''' <summary>
        ''' Flash continuously until the window comes to the foreground.
        ''' </summary>
        Private Const FLASHW_TIMERNOFG As Integer = 12

        <StructLayout(LayoutKind.Sequential)>
        Private Structure FLASHWINFO
            ''' <summary>
            ''' The size of the structure in bytes.
            ''' </summary>
            Public cbSize As Int32

            ''' <summary>
            ''' A Handle to the Window to be Flashed. The window can be either opened or minimized.
            ''' </summary>
            Public hwnd As IntPtr

            ''' <summary>
            ''' The Flash Status.
            ''' </summary>
            Public dwFlags As Int32

            ''' <summary>
            ''' The number of times to Flash the window.
            ''' </summary>
            Public uCount As Int32

            ''' <summary>
            ''' The rate at which the Window is to be flashed, in milliseconds. If Zero, the function uses the default cursor blink rate.
            ''' </summary>
            Public dwTimeout As Int32
        End Structure

        <DllImport("user32", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
        Private Shared Function FlashWindowEx(ByRef pflashwininfo As FLASHWINFO) As Int32
        End Function

        ''' <summary>
        ''' Starts flashing the caption and taskbar button of the form. Any failure is swallowed and
        ''' the result of FlashWindowEx is ignored, so flashing is best effort.
        ''' </summary>
        Public Shared Sub FlashBegin(ByVal frm As Form)
            Try
                Dim udtFW As New FLASHWINFO
                ' The API rejects the call unless cbSize matches the marshalled size. Because of
                ' padding, that is 32 bytes in a 64-bit process and 20 bytes in a 32-bit one.
                udtFW.cbSize = Marshal.SizeOf(udtFW)
                ' Reading Handle creates the window handle if it does not exist yet.
                udtFW.hwnd = frm.Handle ' The Window Caption Handle
                ' 3 Or 4 gives 7: flash both caption and taskbar button continuously until
                ' FLASHW_STOP is sent.
                udtFW.dwFlags = FLASHW_ALL Or FLASHW_TIMER
                udtFW.dwTimeout = 0 ' the rate at which the window is to be flashed.
                udtFW.uCount = 100

                FlashWindowEx(udtFW)
            Catch ex As Exception
            End Try
        End Sub

    End Class
End Namespace
