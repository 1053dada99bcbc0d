' Stand-in for the Windows desktop calls (user32, gdi32, kernel32) that SpeedWheel makes, which
' this machine lacks. A layered window's bitmap is shown as the form's background image; key
' and mouse events are printed one a line on standard output, as a virtual keyboard and mouse;
' the cursor goes through Cursor.Position. Only the members that SpeedWheel calls are here.
Imports System.Runtime.InteropServices

Public NotInheritable Class NativeMethods

    <StructLayout(LayoutKind.Sequential)>
    Public Structure NativeSize
        Public cx As Integer
        Public cy As Integer

        Public Sub New(ByVal cx As Integer, ByVal cy As Integer)
            Me.cx = cx
            Me.cy = cy
        End Sub
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure NativePoint
        Public x As Integer
        Public y As Integer

        Public Sub New(ByVal x As Integer, ByVal y As Integer)
            Me.x = x
            Me.y = y
        End Sub
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure BlendFunction
        Public BlendOp As Byte
        Public BlendFlags As Byte
        Public SourceConstantAlpha As Byte
        Public AlphaFormat As Byte
    End Structure

    ' A device context is a number standing for the bitmap selected into it.
    Private Shared ReadOnly selected As New Dictionary(Of IntPtr, IntPtr)
    Private Shared lastContext As Integer

    Public Shared Function GetDC(ByVal hWnd As IntPtr) As IntPtr
        Return CreateCompatibleDC(IntPtr.Zero)
    End Function

    Public Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
        Return If(DeleteDC(hDC), 1, 0)
    End Function

    Public Shared Function CreateCompatibleDC(ByVal hDC As IntPtr) As IntPtr
        lastContext += 1
        selected(New IntPtr(lastContext)) = IntPtr.Zero
        Return New IntPtr(lastContext)
    End Function

    Public Shared Function DeleteDC(ByVal hdc As IntPtr) As Boolean
        Return selected.Remove(hdc)
    End Function

    Public Shared Function SelectObject(ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr
        Dim previous As IntPtr = selected(hDC)
        selected(hDC) = hObject
        Return previous
    End Function

    ' Under Mono a GDI bitmap handle is a GDI+ image, freed by GDI+.
    <DllImport("gdiplus", EntryPoint:="GdipDisposeImage")>
    Private Shared Function GdipDisposeImage(ByVal image As IntPtr) As Integer
    End Function

    Public Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
        Return GdipDisposeImage(hObject) = 0
    End Function

    ''' <summary>
    ''' Puts the bitmap selected into hdcSrc on the window, at pptDst and of psize.
    ''' </summary>
    Public Shared Function UpdateLayeredWindow(ByVal hwnd As IntPtr, ByVal hdcDst As IntPtr, ByRef pptDst As NativePoint, ByRef psize As NativeSize,
                                               ByVal hdcSrc As IntPtr, ByRef pprSrc As NativePoint, ByVal crKey As Integer, ByRef pblend As BlendFunction, ByVal dwFlags As Integer) As Boolean
        Dim window As Control = Control.FromHandle(hwnd)
        If window Is Nothing OrElse selected(hdcSrc) = IntPtr.Zero Then Return False
        Dim previous As Image = window.BackgroundImage
        window.BackgroundImage = Image.FromHbitmap(selected(hdcSrc))
        window.SetBounds(pptDst.x, pptDst.y, psize.cx, psize.cy)
        If previous IsNot Nothing Then previous.Dispose()
        Return True
    End Function

End Class

Public NotInheritable Class API

    Public Shared Sub keybd_event(ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
        Console.WriteLine("keybd_event " & bVk & " " & dwFlags)
    End Sub

    ''' <summary>
    ''' Types the text as key presses.
    ''' </summary>
    Public Shared Sub typeKeys(ByVal text As String)
        Console.WriteLine("typeKeys " & text)
    End Sub

End Class

''' <summary>
''' Windows' power saving, which the desktop here does not have: nothing to hold off.
''' </summary>
Public NotInheritable Class PowerManager

    Public Shared Sub PowerSaveOff()
    End Sub

    Public Shared Sub PowerSaveOn()
    End Sub

End Class

Public Class Offset
    Public x As Integer
    Public y As Integer
End Class

Public Module MouseInput

    Public Sub mouse_event(ByVal dwFlags As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal cButtons As Integer, ByVal dwExtraInfo As Integer)
        Console.WriteLine("mouse_event " & dwFlags)
    End Sub

    Public Sub getMousePosition(ByRef position As Offset)
        position.x = Cursor.Position.X
        position.y = Cursor.Position.Y
    End Sub

    Public Sub moveMouse(ByVal x As Integer, ByVal y As Integer)
        Cursor.Position = New Point(x, y)
    End Sub

End Module
