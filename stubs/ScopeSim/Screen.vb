' Stand-in for the oscilloscope, written for this project from the program's serial protocol.
' This file: the screen (graticule plus each displayed channel's trace, drawn from the same
' signals as the records) and its :DISP:OUTP? encodings: 1K = 234 rows of 4-bit palette indices;
' 3K and 2KA = run-length RGB565 for 800x600; DSO200 = the same for 640x600 (:ROTATE 1) or
' 600x640 (:ROTATE 0).
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

Namespace ScopeSim

    Partial Public Class Scope

        ''' <summary>The 1K palette, in index order (the driver's FW1KImage header uses the same).</summary>
        Public Shared ReadOnly Palette As Color() = {
            Color.FromArgb(0, 0, 0), Color.FromArgb(0, 0, 128), Color.FromArgb(0, 128, 0), Color.FromArgb(0, 128, 128),
            Color.FromArgb(128, 0, 0), Color.FromArgb(128, 0, 128), Color.FromArgb(128, 128, 0), Color.FromArgb(192, 192, 192),
            Color.FromArgb(128, 128, 128), Color.FromArgb(0, 0, 255), Color.FromArgb(0, 255, 0), Color.FromArgb(0, 255, 255),
            Color.FromArgb(255, 0, 0), Color.FromArgb(255, 0, 255), Color.FromArgb(255, 255, 0), Color.FromArgb(255, 255, 255)}
        ''' <summary>Palette index of each channel's trace (1..4): yellow, cyan, magenta, lime.</summary>
        Public Shared ReadOnly TraceColour As Integer() = {0, 14, 11, 13, 10}
        Private Const GridColour As Integer = 8, FrameColour As Integer = 7

        Private m_lastScreen As Bitmap

        ''' <summary>Screen size in pixels: 1K 320x234 (the rows it sends), 3K/2KA 800x600, DSO200 by :ROTATE.</summary>
        Public Function ScreenSize() As Size
            SyncLock m_lock
                Select Case Kind
                    Case Family.K1 : Return New Size(320, 234)
                    Case Family.D200 : Return If(Rotation() = 0, New Size(600, 640), New Size(640, 600))
                    Case Else : Return New Size(800, 600)
                End Select
            End SyncLock
        End Function

        ''' <summary>The screen now, as palette indices, row by row from the top.</summary>
        Public Function DrawScreenIndices() As Byte()
            SyncLock m_lock
                Dim sz As Size = ScreenSize()
                Dim w As Integer = sz.Width, h As Integer = sz.Height
                Dim px As Integer = If(Kind = Family.K1, 25, 50)    ' pixels per division
                Dim gw As Integer = 10 * px, gh As Integer = 8 * px
                Dim left As Integer = (w - gw) \ 2, top As Integer = (h - gh) \ 2
                Dim img(w * h - 1) As Byte
                For k As Integer = 0 To 10
                    For y As Integer = top To top + gh
                        img(y * w + left + k * px) = CByte(If(k = 0 OrElse k = 10, FrameColour, GridColour))
                    Next
                Next
                For k As Integer = 0 To 8
                    For x As Integer = left To left + gw
                        img((top + k * px) * w + x) = CByte(If(k = 0 OrElse k = 8, FrameColour, GridColour))
                    Next
                Next
                Dim tt As Double = TriggerTime(), ts As Double = TimeScale(), del As Double = Delay()
                For ch As Integer = 1 To Channels
                    If Not Displayed(ch) Then Continue For
                    Dim prev As Integer = -1
                    For x As Integer = left To left + gw
                        Dim t As Double = del + ((x - left) / CDbl(gw) - 0.5) * 10 * ts
                        Dim y As Integer = top + gh \ 2 - CInt(Math.Round(SampleAt(ch, t, tt) * px / CDbl(UnitsPerDiv)))
                        y = Math.Max(top, Math.Min(top + gh, y))
                        If prev < 0 Then prev = y
                        For yy As Integer = Math.Min(prev, y) To Math.Max(prev, y)
                            img(yy * w + x) = CByte(TraceColour(ch))
                        Next
                        prev = y
                    Next
                Next
                Return img
            End SyncLock
        End Function

        ''' <summary>Draws the screen now and returns it as a bitmap of ScreenSize().</summary>
        Public Function DrawScreen() As Bitmap
            Dim sz As Size = ScreenSize()
            Return ToBitmap(DrawScreenIndices(), sz.Width, sz.Height)
        End Function

        ''' <summary>The picture the last :DISP:OUTP? sent (a copy), or Nothing before the first.</summary>
        Public ReadOnly Property LastScreen As Bitmap
            Get
                SyncLock m_lock
                    Return If(m_lastScreen Is Nothing, Nothing, CType(m_lastScreen.Clone(), Bitmap))
                End SyncLock
            End Get
        End Property

        ''' <summary>RGB565 of a palette colour, as the 3K, 2KA and DSO200 screens send it.</summary>
        Public Shared Function Rgb565(c As Color) As UShort
            Return CUShort(((CInt(c.R) >> 3) << 11) Or ((CInt(c.G) >> 2) << 5) Or (CInt(c.B) >> 3))
        End Function

        ' Bitmaps carry the colours as sent: the 1K palette itself; for the 16-bit screens the
        ' RGB565 value widened back to 8 bits per component by repeating its top bits.
        Private Function ToBitmap(idx As Byte(), w As Integer, h As Integer) As Bitmap
            Dim argb(15) As Integer
            For i As Integer = 0 To 15
                Dim c As Color = Palette(i)
                If Kind <> Family.K1 Then
                    Dim v As Integer = Rgb565(c)
                    Dim r As Integer = (v >> 11) And 31, g As Integer = (v >> 5) And 63, b As Integer = v And 31
                    c = Color.FromArgb((r << 3) Or (r >> 2), (g << 2) Or (g >> 4), (b << 3) Or (b >> 2))
                End If
                argb(i) = c.ToArgb()
            Next
            Dim pixels(w * h - 1) As Integer
            For i As Integer = 0 To pixels.Length - 1
                pixels(i) = argb(idx(i))
            Next
            Dim bmp As New Bitmap(w, h, PixelFormat.Format32bppArgb)
            Dim data As BitmapData = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb)
            For y As Integer = 0 To h - 1
                Marshal.Copy(pixels, y * w, data.Scan0 + y * data.Stride, w)
            Next
            bmp.UnlockBits(data)
            Return bmp
        End Function

        ' :DISP:OUTP? reply for this family; the picture becomes LastScreen.
        Private Function ScreenBlock() As Byte()
            Dim sz As Size = ScreenSize()
            Dim idx As Byte() = DrawScreenIndices()
            m_lastScreen = ToBitmap(idx, sz.Width, sz.Height)
            Dim ms As New MemoryStream()
            If Kind = Family.K1 Then
                ' #537440: 234 rows x 160 bytes, two pixels a byte, left pixel in the high nibble.
                For i As Integer = 0 To idx.Length - 1 Step 2
                    ms.WriteByte(CByte((idx(i) << 4) Or idx(i + 1)))
                Next
            Else
                ' Records of a little-endian Int16 count (1..32767) and a little-endian RGB565
                ' pixel, row by row from the top-left corner.
                Dim i As Integer = 0
                While i < idx.Length
                    Dim j As Integer = i + 1
                    While j < idx.Length AndAlso idx(j) = idx(i) AndAlso j - i < 32767
                        j += 1
                    End While
                    Dim px As UShort = Rgb565(Palette(idx(i)))
                    ms.WriteByte(CByte((j - i) And &HFF))
                    ms.WriteByte(CByte((j - i) >> 8))
                    ms.WriteByte(CByte(px And &HFF))
                    ms.WriteByte(CByte(px >> 8))
                    i = j
                End While
            End If
            Return Block("", ms.ToArray())
        End Function

    End Class

End Namespace
