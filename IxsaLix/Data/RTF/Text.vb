Namespace Data.RTF
  ''' <summary>
  ''' A run of text in one format. Line breaks become paragraphs; a link is written as a
  ''' HYPERLINK field around the text.
  ''' </summary>
  Public Class Text
    Inherits Element

    Public Property Value As String
    Public Property Color As Color = Color.Auto
    Public Property IsLink As Boolean
    Public Property LinkURL As String = ""

    Sub New(ByVal text As String)
      Value = text
    End Sub

    Friend Overrides Function GetRtf() As String
      ' The \cf number is the enum value, which is its entry in the colour table the Document
      ' writes; links are underlined.
      Dim fmt As String = If(Bold, "\b", "") & If(Color <> Color.Auto, "\cf" & CInt(Color), "") & If(IsLink, "\ul", "")
      Dim sb As New System.Text.StringBuilder("{" & fmt & If(fmt.Length > 0, " ", ""))
      ' Line endings are unified first, so CRLF writes a single \par.
      For Each c As Char In If(Value, "").Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
        Select Case c
          Case "\"c, "{"c, "}"c : sb.Append("\" & c)
          Case ControlChars.Lf : sb.Append("\par ")
          Case ControlChars.Tab : sb.Append("\tab ")
          Case Else
            If AscW(c) > 127 Then
              sb.Append("\u" & CShort(AscW(c) - If(AscW(c) > 32767, 65536, 0)) & "?")
            Else
              sb.Append(c)
            End If
        End Select
      Next
      sb.Append("}")
      ' The formatted run becomes the field's visible result, and the URL is written into the
      ' instruction as it stands.
      If IsLink Then Return "{\field{\*\fldinst{HYPERLINK """ & LinkURL & """}}{\fldrslt" & sb.ToString & "}}"
      Return sb.ToString
    End Function
  End Class
End Namespace
