' Shows status messages and progress on a StatusStrip supplied through the constructor or Init.
' SetText records the text and wait-cursor flag, sets the mouse cursor, prefixes numeric counts
' with a localized label for the count types, and queues the text onto the strip item whose index
' equals the typeStat value. ClearText empties item 0. Item updates are marshalled to the strip's
' UI thread: progress synchronously through Invoke, text asynchronously through BeginInvoke.
Imports IxsaLix.Handlers

Namespace Common
    Public Class StatusViewer

        ''' <summary>
        ''' Values from status onward double as indexes into the strip's Items: status 0, targetdb
        ''' 1, SrchResult 2, Loaded 3, Displayed 4 and selected 5; SetText turns JUSTSET into
        ''' status.
        ''' </summary>
        Enum typeStat
            JUSTSET = -1
            status = 0
            targetdb = 1

            SrchResult
            Loaded
            Displayed
            selected
        End Enum

        Private statBar As System.Windows.Forms.StatusStrip = Nothing

        Private actTxt As String
        Private actMPtr As Boolean

        Sub New()

        End Sub
        Sub New(ByVal iStatBar As System.Windows.Forms.StatusStrip)
            Init(iStatBar)
        End Sub
        Public Sub Init(ByVal iStatBar As System.Windows.Forms.StatusStrip)
            statBar = iStatBar
        End Sub

        ''' <summary>
        ''' Blocks until the UI thread has applied the value. Only read and notrelevant change
        ''' anything, as the green or red percentage of the progress bar at item 0.
        ''' </summary>
        Sub SetProgressValue(ByVal cnt As Integer, ByVal s As PatentMember.MemberStatus)
            statBar.Invoke(New TwoParameterHandler(AddressOf INVOKE_SetProgressValue), cnt, s)
        End Sub

        Sub INVOKE_SetProgressValue(ByVal cnt As Integer, ByVal s As PatentMember.MemberStatus)
            If s = PatentMember.MemberStatus.read Then
                CType(statBar.Items(0), IxsaLix.Controls.SipToolStripProgressBar).GreenPercent = cnt
            ElseIf s = PatentMember.MemberStatus.notrelevant Then
                CType(statBar.Items(0), IxsaLix.Controls.SipToolStripProgressBar).RedPercent = cnt
            End If
        End Sub

        Sub SetText(ByVal statText As String, ByVal mouseWait As Boolean, Optional ByVal txtType As typeStat = typeStat.JUSTSET, Optional ByVal prgVal As Long = 0)

            ' Stored before the null check, so the values are kept even when no strip has been
            ' attached.
            actMPtr = mouseWait
            actTxt = statText

            If statBar Is Nothing Then Exit Sub

            ' On Error GoTo L0
            If mouseWait Then
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Else
                System.Windows.Forms.Cursor.Current = Cursors.Arrow
            End If

            Select Case txtType
                Case typeStat.JUSTSET
                    txtType = typeStat.status
                Case typeStat.status
                Case typeStat.targetdb
                Case typeStat.SrchResult
                    ' For the count types, a numeric text such as "1234" becomes the localized
                    ' label, a space and "1,234"; non-numeric text is shown unchanged.
                    If IsNumeric(statText) Then
                        statText = GLOB.LanguageManager.GetTxt(392) & " " & NumToString(CInt(statText))
                    Else
                        Exit Select
                    End If
                Case typeStat.Loaded
                    If IsNumeric(statText) Then
                        statText = GLOB.LanguageManager.GetTxt(393) & " " & NumToString(CInt(statText))
                    Else
                        Exit Select
                    End If
                Case typeStat.Displayed
                    If IsNumeric(statText) Then
                        statText = GLOB.LanguageManager.GetTxt(394) & " " & NumToString(CInt(statText))
                    Else
                        Exit Select
                    End If

                Case typeStat.selected
                    If IsNumeric(statText) Then
                        statText = GLOB.LanguageManager.GetTxt(395) & " " & NumToString(CInt(statText))
                    End If
            End Select


            SetStatText(txtType, statText)

            Exit Sub
L0:
            Exit Sub
        End Sub

        Sub ClearText()
            System.Windows.Forms.Cursor.Current = Cursors.Arrow
            ' Only item 0 is emptied; texts in the other items stay.
            SetStatText(0, "")
            actMPtr = False
            actTxt = ""
        End Sub


        ''' <summary>
        ''' BeginInvoke returns without waiting, so a worker thread is not blocked by text updates.
        ''' Any exception it throws, for instance when the strip has no window handle yet, is
        ''' discarded and that text is not shown.
        ''' </summary>
        Private Sub SetStatText(ByVal idx As Integer, ByVal inText As String)
            Try
                If Not statBar Is Nothing Then
                    statBar.BeginInvoke(New SetStatTextHandler(AddressOf SetItemText), idx, inText)
                End If
            Catch ex As System.Exception

            End Try

        End Sub
        Private Sub SetItemText(ByVal idx As Integer, ByVal inText As String)
            statBar.Items(idx).Text = inText
        End Sub
        Private Delegate Sub SetStatTextHandler(ByVal idx As Integer, ByVal inText As String)


        ''' <summary>
        ''' The "0,0" pattern pads to at least two digits, so single-digit counts bypass it: 7 gives
        ''' "7" rather than "07", while 12345 gives "12,345" with the current culture's group
        ''' separator.
        ''' </summary>
        Private Function NumToString(ByVal inCount As Integer) As String
            If inCount.ToString.Length > 1 Then
                Return (String.Format("{0:0,0}", inCount))
            Else
                Return (inCount.ToString)
            End If

        End Function
    End Class
End Namespace
