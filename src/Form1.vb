Imports System.Drawing.Drawing2D
Imports CyUSB
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fields declared with Dim are private to Form1 but visible in all of its partial files. Each
    ''' starts at its type's default value (0, False or Nothing) until assigned.
    ''' </summary>
    Dim pressedValve As Integer

    Dim SEC As Integer
    Dim MIN As Integer
    Dim HRS As Integer
    ''' <summary>
    ''' These GDI objects stay Nothing until created. Any drawing through them before that throws
    ''' NullReferenceException. Graphics and Bitmap hold unmanaged resources that are released only
    ''' by Dispose or finalization.
    ''' </summary>
    Dim KnobBufferGraphics As Graphics
    Dim ControlGraphics As Graphics
    Dim KnobBitmap As Bitmap
    Dim press100 As Integer

    ''' <summary>
    ''' DateTime fields start at DateTime.MinValue, not at the current time. Subtracting an unset
    ''' start from Now gives a span of roughly two thousand years instead of zero.
    ''' </summary>
    Dim startTime As DateTime
    ''' <summary>
    ''' TimeSpan fields start at TimeSpan.Zero until assigned.
    ''' </summary>
    Dim totalTime As TimeSpan
    Dim elapsedTime As TimeSpan
    Dim RemainingTime As TimeSpan
    Dim StopTag As Boolean
    ''' <summary>
    ''' Same default as startTime: DateTime.MinValue until a value is stored.
    ''' </summary>
    Public recStart As DateTime
    Public recTime As TimeSpan
    Public recValve1 As Integer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class
