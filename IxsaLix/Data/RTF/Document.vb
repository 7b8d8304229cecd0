Namespace Data.RTF
  ''' <summary>
  ''' Reading RTF gives the elements written in Verdana 9 pt with the fixed colour table of the
  ''' Color enum. Setting RTF replaces the elements: text that is not RTF becomes one Text, RTF is
  ''' split into Text runs of equal bold and colour (other formatting, pictures and tables are
  ''' dropped; paragraphs and cells become line breaks).
  ''' </summary>
  Public Class Document
    Public ReadOnly Property Elements As New IndexedList(Of Element)

    ''' <summary>
    ''' Colour number n in the written colour table is meColors(n - 1), because the table opens with
    ''' an empty Auto entry; this order must match the Color enum values.
    ''' </summary>
    Private Shared ReadOnly meColors() As System.Drawing.Color = {System.Drawing.Color.Black, System.Drawing.Color.Red, System.Drawing.Color.Green, System.Drawing.Color.Blue}

    Public Property RTF As String
      Get
        Dim sb As New System.Text.StringBuilder("{\rtf1\ansi\deff0{\fonttbl{\f0\fswiss Verdana;}}{\colortbl ;")
        For Each c As System.Drawing.Color In meColors
          sb.Append("\red" & c.R & "\green" & c.G & "\blue" & c.B & ";")
        Next
        ' \fs18 counts half-points, so the text is 9 pt.
        Return sb.Append("}\pard\f0\fs18 ").Append(Elements.GetRtf()).Append("}").ToString
      End Get
      Set(ByVal value As String)
        ' Clearing first means Nothing or an empty string leaves the document with no elements.
        Elements.Clear()
        If value Is Nothing OrElse Not value.TrimStart.StartsWith("{\rtf") Then
          If Not String.IsNullOrEmpty(value) Then Elements.Add(New Text(value))
        Else
          Parse(value)
        End If
      End Set
    End Property

    ''' <summary>
    ''' Group state on the stack: bold, colour, skip (a destination whose text is not content)
    ''' and whether the group is the colour table.
    ''' </summary>
    Private Structure State
      Dim Bold As Boolean, Color As Color, Skip As Boolean, ColorTable As Boolean
    End Structure

    Private Sub Parse(ByVal rtf As String)
      ' State is a structure, so Push stores a copy and Pop on a closing brace restores the
      ' enclosing group's bold, colour and skip.
      Dim st As New State, stack As New Stack(Of State)
      ' The table maps each colour-table entry read to its Color, and rgb collects the current
      ' entry's components until its semicolon.
      Dim table As New List(Of Color), rgb() As Integer = {0, 0, 0}
      Dim run As New System.Text.StringBuilder, runBold As Boolean, runColor As Color
      Dim i As Integer = 0, skipChars As Integer = 0
      Dim add = Sub(s As String)
                  If st.Skip Then Return
                  If skipChars > 0 Then skipChars -= 1 : Return
                  If run.Length > 0 AndAlso (runBold <> st.Bold OrElse runColor <> st.Color) Then
                    Elements.Add(New Text(run.ToString) With {.Bold = runBold, .Color = runColor})
                    run.Clear()
                  End If
                  runBold = st.Bold : runColor = st.Color
                  run.Append(s)
                End Sub
      Do While i < rtf.Length
        Dim c As Char = rtf(i)
        i += 1
        Select Case c
          Case "{"c
            stack.Push(st)
            ' A nested group inherits formatting and skip but is not itself the colour table.
            st.ColorTable = False
          Case "}"c
            ' An unmatched closing brace is ignored rather than emptying the stack.
            If stack.Count > 0 Then st = stack.Pop
          ' Raw line breaks in RTF source are not content.
          Case ControlChars.Cr, ControlChars.Lf
          Case ";"c
            If st.ColorTable Then
              Dim argb As Integer = System.Drawing.Color.FromArgb(rgb(0), rgb(1), rgb(2)).ToArgb
              ' A colour not in meColors gives FindIndex -1, so Auto; "\red255\green0\blue0;"
              ' gives Red.
              table.Add(CType(Array.FindIndex(meColors, Function(k) k.ToArgb = argb) + 1, Color))
              rgb = New Integer() {0, 0, 0}
            Else
              add(c)
            End If
          Case "\"c
            If i >= rtf.Length Then Exit Do
            c = rtf(i)
            If Char.IsLetter(c) Then
              Dim w As Integer = i
              Do While i < rtf.Length AndAlso Char.IsLetter(rtf(i)) : i += 1 : Loop
              Dim word As String = rtf.Substring(w, i - w)
              w = i
              ' The parameter is an optional minus and digits: "\b0" turns bold off, and a bare
              ' "\b" turns it on.
              If i < rtf.Length AndAlso rtf(i) = "-"c Then i += 1
              Do While i < rtf.Length AndAlso Char.IsDigit(rtf(i)) : i += 1 : Loop
              Dim hasParam As Boolean = i > w
              Dim param As Integer = If(hasParam, CInt(rtf.Substring(w, i - w)), 0)
              ' One space after a control word only ends it and is not text.
              If i < rtf.Length AndAlso rtf(i) = " "c Then i += 1
              Select Case word
                Case "b" : st.Bold = Not hasParam OrElse param <> 0
                Case "plain" : st.Bold = False : st.Color = Color.Auto
                ' \cf0 and indexes past the table's end give Auto.
                Case "cf" : st.Color = If(param > 0 AndAlso param < table.Count, table(param), Color.Auto)
                Case "par", "line", "cell" : add(vbCrLf)
                Case "tab" : add(vbTab)
                Case "u"
                  add(ChrW(If(param < 0, param + 65536, param)))
                  skipChars = 1
                Case "colortbl" : st.ColorTable = True : st.Skip = True
                Case "red" : rgb(0) = param
                Case "green" : rgb(1) = param
                Case "blue" : rgb(2) = param
                Case "fonttbl", "stylesheet", "info", "pict", "fldinst", "header", "footer"
                  st.Skip = True
              End Select
            Else
              ' Moves past the control symbol itself.
              i += 1
              Select Case c
                ' \* marks a destination this parser ignores, so the whole group is skipped.
                Case "*"c : st.Skip = True
                Case "'"c
                  ' \'hh is one byte in code page 1252, given as two hex digits.
                  add(System.Text.Encoding.GetEncoding(1252).GetString(New Byte() {Convert.ToByte(rtf.Substring(i, 2), 16)}))
                  i += 2
                Case "\"c, "{"c, "}"c : add(c)
                Case "~"c : add(ChrW(160))
              End Select
            End If
          Case Else
            add(c)
        End Select
      Loop
      ' The last run is still open when the input ends.
      If run.Length > 0 Then Elements.Add(New Text(run.ToString) With {.Bold = runBold, .Color = runColor})
    End Sub
  End Class
End Namespace
