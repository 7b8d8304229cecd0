Imports System.Drawing
Imports System.IO

Namespace Tools
''' <summary>
''' A drag cursor: an arrow with a text label. SetDragCursor builds it and hooks the control's
''' GiveFeedback once; each feedback of a drag is passed on as GiveFeedback, then the label
''' cursor is shown while a drop is possible (the default cursors otherwise).
''' </summary>
Public Class Cursor

    Public Event GiveFeedback(ByVal sender As Object, ByVal e As GiveFeedbackEventArgs)

    Private meCursor As System.Windows.Forms.Cursor
    Private meCtrls As New List(Of Control)

    Public Sub SetDragCursor(ByVal ctrl As Control, ByVal text As String)
        meCursor = CreateCursor(text, ctrl.Font)
        If Not meCtrls.Contains(ctrl) Then
            meCtrls.Add(ctrl)
            AddHandler ctrl.GiveFeedback, AddressOf Ctrl_GiveFeedback
        End If
    End Sub

    Private Sub Ctrl_GiveFeedback(ByVal sender As Object, ByVal e As GiveFeedbackEventArgs)
        RaiseEvent GiveFeedback(sender, e)
        e.UseDefaultCursors = (e.Effect = DragDropEffects.None)
        If Not e.UseDefaultCursors Then System.Windows.Forms.Cursor.Current = meCursor
    End Sub

    ''' <summary>
    ''' Draws arrow and label, then writes the picture as a two-colour .cur image (hot spot at the
    ''' arrow's tip, sides rounded up to 32, at most 256) and reads it back as a cursor.
    ''' </summary>
    Private Shared Function CreateCursor(ByVal text As String, ByVal font As Font) As System.Windows.Forms.Cursor
        Dim ts As Size = TextRenderer.MeasureText(text, font)
        Dim w As Integer = Math.Min(256, ((ts.Width + 47) \ 32) * 32)
        Dim h As Integer = Math.Min(256, ((ts.Height + 47) \ 32) * 32)
        Dim rowBytes As Integer = w \ 8
        Dim xorBits(rowBytes * h - 1) As Byte, andBits(rowBytes * h - 1) As Byte
        Using bmp As New Bitmap(w, h), g As Graphics = Graphics.FromImage(bmp)
            Dim arrow() As Point = {New Point(0, 0), New Point(0, 15), New Point(4, 11), New Point(10, 11)}
            g.FillPolygon(Brushes.White, arrow)
            g.DrawPolygon(Pens.Black, arrow)
            If text.Length > 0 Then
                Dim r As New Rectangle(12, 14, ts.Width + 2, ts.Height + 1)
                g.FillRectangle(Brushes.White, r)
                g.DrawRectangle(Pens.Black, r)
                g.DrawString(text, font, Brushes.Black, 13, 15)
            End If
            ' Rows go bottom-up; an AND bit marks a transparent pixel, an XOR bit a white one.
            For y As Integer = 0 To h - 1
                For x As Integer = 0 To w - 1
                    Dim c As Color = bmp.GetPixel(x, y)
                    Dim i As Integer = (h - 1 - y) * rowBytes + x \ 8
                    Dim bit As Byte = CByte(&H80 >> (x Mod 8))
                    If c.A < 128 Then
                        andBits(i) = andBits(i) Or bit
                    ElseIf c.GetBrightness > 0.5 Then
                        xorBits(i) = xorBits(i) Or bit
                    End If
                Next
            Next
        End Using
        Using ms As New MemoryStream, bw As New BinaryWriter(ms)
            bw.Write(CShort(0)) : bw.Write(CShort(2)) : bw.Write(CShort(1))
            bw.Write(CByte(w Mod 256)) : bw.Write(CByte(h Mod 256)) : bw.Write(CByte(2)) : bw.Write(CByte(0))
            bw.Write(CShort(0)) : bw.Write(CShort(0))
            bw.Write(48 + xorBits.Length * 2) : bw.Write(22)
            bw.Write(40) : bw.Write(w) : bw.Write(h * 2) : bw.Write(CShort(1)) : bw.Write(CShort(1))
            bw.Write(0) : bw.Write(xorBits.Length * 2) : bw.Write(0) : bw.Write(0) : bw.Write(0) : bw.Write(0)
            bw.Write(0) : bw.Write(&HFFFFFF)
            bw.Write(xorBits) : bw.Write(andBits)
            ms.Position = 0
            Return New System.Windows.Forms.Cursor(ms)
        End Using
    End Function

End Class
End Namespace
