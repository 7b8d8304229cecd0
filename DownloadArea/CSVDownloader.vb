' Lets the user export search results as a CSV file. DoDownload first picks the document ids to
' offer. With the export license flag it uses the result-list marks, otherwise the patent
' selection. ShowDialog then builds the dialog through CreateDialog and records in dwnldAll which
' download button was clicked. The chosen ids, or the whole server result table, are fetched as
' CSV text using the separator and link choices read back from the dialog controls, and additional
' fields are added when the proxy is used. SaveCSV then writes a translated header line followed
' by the data to a file the user picks.
Imports LngSelect.LocalisedControls
Imports LngSelect

Public Class CSVDownloader


    ''' <summary>
    ''' Created once by CreateDialog and reused with the option controls below, so separator and
    ''' link choices persist between downloads made through the same instance.
    ''' </summary>
    Private meDownloadDialog As IxsaLix.Forms.DialogBox = Nothing
    Private optContainer As Panel
    Private optSemicolon As RadioButton
    Private optComma As RadioButton
    Private optLink As CheckBox
    Private btnDwnldAll As IxsaLix.Forms.DialogBox.Button
    Private btnDwnldSel As IxsaLix.Forms.DialogBox.Button
    ''' <summary>
    ''' Starts empty so the Length checks in ShowDialog and CreateDialog work before any ids are
    ''' loaded; DoDownload refills it on each call.
    ''' </summary>
    Private memIds() As Int64 = {}
    ''' <summary>
    ''' Set only by ShowDialog: True for the all-results button, False for the selection button.
    ''' </summary>
    Private dwnldAll As Boolean = False

    ''' <summary>
    ''' Returns True only after a download was chosen and SaveCSV ran; cancel or an empty result
    ''' gives False, and after an exception is shown the function falls through to the Boolean
    ''' default, False.
    ''' </summary>
    Public Function DoDownload() As Boolean
        Try
            Dim useIntProxy As Boolean = MeGlob.Glob.Server.SimpleItf.UseInternProxy(SipServerComm.ServerObject.Type.stRtfDoc)
            If (MeGlob.Glob.User.License And SipServerComm.UserLicense.ExportMem) = SipServerComm.UserLicense.ExportMem Then
                memIds = MeGlob.Glob.ResultList.GetSelMemIds()
            Else
                memIds = MeGlob.Glob.PatentSelection.ToArray
            End If
            If ShowDialog() Then
                Dim csvStr As String = ""
                ' The all-results path sends the server table id of the current search instead of
                ' an id list, so it is not limited to the ids counted on the selection button.
                If dwnldAll Then
                    csvStr = MeGlob.Glob.Server.DownloadCSV(MeGlob.Glob.Search.serverTabId, Not useIntProxy, useIntProxy, Separator, optLink.Checked, GetExcelLinkStr())
                Else
                    csvStr = MeGlob.Glob.Server.DownloadCSV(memIds, Not useIntProxy, useIntProxy, Separator, optLink.Checked, GetExcelLinkStr())
                End If

                ' SaveCSV later splits off any header text found before its marker, so the extra
                ' columns get titles in the header line.
                If useIntProxy Then
                    Dim frm As New SipServerComm.InAdditionalField(MeGlob.Glob.Server.SimpleItf)
                    csvStr = frm.AppendAddFldToCSV(csvStr, Separator, MeGlob.Glob.User.Id)
                End If

                SaveCSV(csvStr)
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    Private Sub SaveCSV(ByVal csvStr As String)
        ' An empty server answer shows no save dialog and writes nothing.
        If csvStr.Length > 0 Then
            Dim sfd As New Windows.Forms.SaveFileDialog()
            sfd.DefaultExt = ".csv"
            sfd.Filter = "Comma-Separated-Values (*.csv)|*.csv"
            sfd.FileName = "Download_" & Date.Now.ToString("yyyyMMdd_HHmmss")
            csvStr = IxsaLix.Data.XML.EntityConverter.RemoveXMLTags(csvStr)
            csvStr = IxsaLix.Data.XML.EntityConverter.Convert(csvStr, True)
            ' Text before the marker becomes extra header columns and text after it the data rows;
            ' without the marker the whole string is data and the header has no extra columns.
            Dim addFldInd As Int32 = csvStr.IndexOf("§||||§")
            Dim addFldHeader As String = ""
            If addFldInd > -1 Then
                addFldHeader = csvStr.Substring(0, addFldInd)
                csvStr = csvStr.Substring(addFldInd + "§||||§".Length)
            End If

            If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    ' The trailing separator lets the extra titles sit between the fixed titles
                    ' and the Link title in GetHeadLine.
                    If addFldHeader.Length > 0 Then
                        addFldHeader = addFldHeader & Separator
                    End If
                    ' WriteAllText replaces any existing file with the header, then the data is
                    ' appended, so the header is always the first line.
                    System.IO.File.WriteAllText(sfd.FileName, GetHeadLine(addFldHeader) & Environment.NewLine)
                    System.IO.File.AppendAllText(sfd.FileName, csvStr)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Falls back to the literal HYPERLINK when links are off or Excel cannot be initialised;
    ''' otherwise it uses the function name the Excel export reports.
    ''' </summary>
    Private Function GetExcelLinkStr() As String
        Dim ret As String = "HYPERLINK"
        If Not optLink.Checked Then
            Return ret
        End If

        Dim exp As New InExport.ExcelExport
        If Not exp.InitExcel() Then
            Return ret
        End If

        Return exp.GetHyperLinkFuncString()
    End Function

    Private Function GetHeadLine(ByVal addFldHeader As String) As String
        ' Five quoted translated titles, then the extra titles, then Link. Example with comma and
        ' no extra fields: "T1","T2","T3","T4","T5","Link".
        Return """" & MeGlob.Glob.LanguageManager.GetTxt(1022) & """" & Separator & """" & MeGlob.Glob.LanguageManager.GetTxt(73) & """" & Separator & """" & MeGlob.Glob.LanguageManager.GetTxt(71) & """" & Separator & """" & MeGlob.Glob.LanguageManager.GetTxt(120) & """" & Separator & """" & MeGlob.Glob.LanguageManager.GetTxt(828) & """" & Separator & addFldHeader & """Link"""
    End Function

    Private ReadOnly Property Separator() As String
        Get
            ' Comma is the default because optComma is checked when the controls are created.
            If optSemicolon.Checked Then
                Return ";"
            Else
                Return ","
            End If
        End Get
    End Property

    Private Function ShowDialog() As Boolean
        CreateDialog()

        If (memIds.Length = 0) And (MeGlob.Glob.Search.resultMaxCount = 0) Then
            meDownloadDialog.ShowOk(MeGlob.Glob.LanguageManager.GetTxt(2367)) 'Es gibt keine patente im Resultset
            Return False
        End If

        ' Controls are shown in this order: the options panel, the selection button if ids exist,
        ' the all-results button if the selection view is not active and results exist, then
        ' Cancel. Each ReDim Preserve grows the array by one. Example: 3 ids, 120 results and no
        ' selection view give four controls.
        Dim btns(0) As Windows.Forms.Control
        btns(0) = optContainer
        If memIds.Length > 0 Then
            ReDim Preserve btns(btns.Length)
            btns(btns.Length - 1) = btnDwnldSel
        End If

        If (Not MeGlob.Glob.PatentSelection.IsSelectionShown) And (MeGlob.Glob.Search.resultMaxCount > 0) Then
            ReDim Preserve btns(btns.Length)
            btns(btns.Length - 1) = btnDwnldAll
        End If

        ReDim Preserve btns(btns.Length)
        btns(btns.Length - 1) = meDownloadDialog.Buttons.Cancel
        meDownloadDialog.ShowDialog(MeGlob.Glob.LanguageManager.GetTxt(2373), "CSV-Download", btns)
        If meDownloadDialog.ClickedButton Is btnDwnldSel Then
            dwnldAll = False
            Return True
        ElseIf meDownloadDialog.ClickedButton Is btnDwnldAll Then
            dwnldAll = True
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub CreateDialog()
        ' The buttons are rebuilt on every call because their captions carry the current counts;
        ' the caption prefix follows the same license check DoDownload uses to pick the ids.
        Dim btnCaption As String = MeGlob.Glob.LanguageManager.GetTxt(2368) & ":" & System.Environment.NewLine & "(" & CountToString(memIds.Length) & " " & MeGlob.Glob.LanguageManager.GetTxt(295) & ")"
        If (MeGlob.Glob.User.License And SipServerComm.UserLicense.ExportMem) = SipServerComm.UserLicense.ExportMem Then
            btnCaption = MeGlob.Glob.LanguageManager.GetTxt(36) & ":" & System.Environment.NewLine & "(" & CountToString(memIds.Length) & " " & MeGlob.Glob.LanguageManager.GetTxt(295) & ")"
        End If

        btnDwnldSel = New IxsaLix.Forms.DialogBox.Button(btnCaption)
        btnDwnldAll = New IxsaLix.Forms.DialogBox.Button(MeGlob.Glob.LanguageManager.GetTxt(2369) & ":" & System.Environment.NewLine & "(" & CountToString(MeGlob.Glob.Search.resultMaxCount) & " " & MeGlob.Glob.LanguageManager.GetTxt(295) & ")")

        ' The option controls are built only on the first call, so later calls keep the user's
        ' earlier choices.
        If meDownloadDialog Is Nothing Then
            meDownloadDialog = New IxsaLix.Forms.DialogBox()
            optSemicolon = New RadioButton()
            optComma = New RadioButton()
            optContainer = New Panel()
            optLink = New CheckBox()

            optComma.Checked = True
            optComma.Text = MeGlob.Glob.LanguageManager.GetTxt(2370)
            optSemicolon.Text = MeGlob.Glob.LanguageManager.GetTxt(2371)
            optComma.AutoSize = True
            optSemicolon.AutoSize = True
            optComma.Dock = DockStyle.Left
            optSemicolon.Dock = DockStyle.Left

            optLink.Checked = False
            optLink.Text = "use excel link"
            optLink.AutoSize = True
            optLink.Dock = DockStyle.Left


            Dim lblCaption As New Label()
            Dim radioPanel As Panel = New Panel()
            radioPanel.Height = 20
            radioPanel.Dock = DockStyle.Fill
            radioPanel.Controls.Add(optLink)
            radioPanel.Controls.Add(optComma)
            radioPanel.Controls.Add(optSemicolon)

            lblCaption.Text = MeGlob.Glob.LanguageManager.GetTxt(2372) & ":"
            lblCaption.Dock = DockStyle.Top
            lblCaption.Height = 20

            ' The container is tall enough for the label and the radio row. The label is added
            ' after the Fill panel, so it is docked first and takes the top strip.
            optContainer.Height = lblCaption.Height + radioPanel.Height
            optContainer.Controls.Add(radioPanel)
            optContainer.Controls.Add(lblCaption)

        End If
    End Sub

    Private Function CountToString(ByVal inCount As Int32) As String
        ' Numbers of two or more digits get group separators, for example 1234 becomes 1,234 with
        ' comma grouping. Single digits skip the format because "0,0" would pad 5 to "05".
        If inCount.ToString.Length > 1 Then
            Return String.Format("{0:0,0}", inCount)
        Else
            Return inCount.ToString
        End If
    End Function

End Class
