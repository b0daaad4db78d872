Imports System.Runtime.InteropServices

Namespace VelvaVan
''' <summary>
''' The Windows API declarations the about screen uses to draw itself as a layered window.
''' </summary>
Public Class Win32

    ''' <summary>
    ''' These values go into BLENDFUNCTION.BlendOp and AlphaFormat; SRC_ALPHA makes the blend use
    ''' the source bitmap's per-pixel alpha.
    ''' </summary>
    Public Enum AC As Byte
        SRC_OVER = 0
        SRC_ALPHA = 1
    End Enum

    ''' <summary>
    ''' These are the dwFlags of UpdateLayeredWindow; Alpha makes it apply pblend, and ColorKey
    ''' makes it use crKey.
    ''' </summary>
    Public Enum ULW As Int32
        ColorKey = 1
        Alpha = 2
        Opaque = 4
    End Enum

    ''' <summary>
    ''' Sequential layout keeps the fields in their declared order, so this marshals as a Win32
    ''' POINT.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure Point
        Public X As Int32
        Public Y As Int32
        Public Sub New(ByVal x As Int32, ByVal y As Int32)
            Me.X = x
            Me.Y = y
        End Sub
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure Size
        Public cx As Int32
        Public cy As Int32
        Public Sub New(ByVal cx As Int32, ByVal cy As Int32)
            Me.cx = cx
            Me.cy = cy
        End Sub
    End Structure

    ''' <summary>
    ''' Pack 1 keeps the four bytes free of padding so the layout matches the native BLENDFUNCTION.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure BLENDFUNCTION
        Public BlendOp As Byte
        Public BlendFlags As Byte
        Public SourceConstantAlpha As Byte
        Public AlphaFormat As Byte
    End Structure

    ''' <summary>
    ''' ByRef passes the structures as pointers, as the API expects; SetLastError lets
    ''' Marshal.GetLastWin32Error report why a False result occurred.
    ''' </summary>
    <DllImport("user32.dll", ExactSpelling:=True, SetLastError:=True)> _
    Public Shared Function UpdateLayeredWindow(ByVal hwnd As IntPtr, ByVal hdcDst As IntPtr, ByRef pptDst As Point, ByRef psize As Size, ByVal hdcSrc As IntPtr, ByRef pprSrc As Point, ByVal crKey As Int32, ByRef pblend As BLENDFUNCTION, ByVal dwFlags As ULW) As Boolean
    End Function

    ''' <summary>
    ''' A DC from GetDC is handed back with ReleaseDC, and one from CreateCompatibleDC is freed with
    ''' DeleteDC.
    ''' </summary>
    <DllImport("user32.dll", ExactSpelling:=True, SetLastError:=True)> _
    Public Shared Function GetDC(ByVal hWnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll", ExactSpelling:=True)> _
    Public Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function

    <DllImport("gdi32.dll", ExactSpelling:=True, SetLastError:=True)> _
    Public Shared Function CreateCompatibleDC(ByVal hDC As IntPtr) As IntPtr
    End Function

    <DllImport("gdi32.dll", ExactSpelling:=True, SetLastError:=True)> _
    Public Shared Function DeleteDC(ByVal hdc As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' SelectObject returns the object that was previously selected; that object is selected back
    ''' before the bitmap is passed to DeleteObject.
    ''' </summary>
    <DllImport("gdi32.dll", ExactSpelling:=True)> _
    Public Shared Function SelectObject(ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr
    End Function

    <DllImport("gdi32.dll", ExactSpelling:=True, SetLastError:=True)> _
    Public Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

End Class
End Namespace
