Imports System.Drawing.Drawing2D
Imports CyUSB
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A class-level Dim is private to Form1, so these fields start at 0 until assigned.
    ''' </summary>
    Dim pressedValve As Integer

    Dim SEC As Integer
    Dim MIN As Integer
    Dim HRS As Integer
    ''' <summary>
    ''' These drawing objects start as Nothing, so they must be created before use.
    ''' </summary>
    Dim KnobBufferGraphics As Graphics
    Dim ControlGraphics As Graphics
    Dim KnobBitmap As Bitmap
    Dim press100 As Integer

    ''' <summary>
    ''' Until assigned, startTime holds DateTime.MinValue and the TimeSpan fields hold
    ''' TimeSpan.Zero.
    ''' </summary>
    Dim startTime As DateTime
    Dim totalTime As TimeSpan
    Dim elapsedTime As TimeSpan
    Dim RemainingTime As TimeSpan
    Dim StopTag As Boolean
    ''' <summary>
    ''' These are Public, unlike the Dim fields, so code outside Form1 can read and set them.
    ''' </summary>
    Public recStart As DateTime
    Public recTime As TimeSpan
    Public recValve1 As Integer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class
