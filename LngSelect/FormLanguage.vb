' Translates the texts of a Windows Forms control tree: any numeric text is treated as a text id
' and replaced by its entry in the LanguageList given at construction. SetLanguage handles a
' control, recurses into its children and walks menu and tool strip items, SetCtrlLanguage
' replaces text on one object, and GetLng does the lookup. Members use late binding on Object and
' swallow exceptions.
Imports IxsaLix
Imports System.Windows.Forms

Public Class FormLanguage
    ''' <summary>
    ''' May be Nothing, in which case every text is left unchanged.
    ''' </summary>
    Private lngLst As LanguageList = Nothing

    Public Sub New(ByVal inLngLst As LanguageList)
        MyBase.New()
        lngLst = inLngLst
    End Sub


    ''' <summary>
    ''' The control's own text is done first, then its children, then strip items. Children
    ''' implementing ILocalisable are skipped because they take their text from their own LngId. An
    ''' exception ends only this call, so the parent's loop goes on with the next sibling.
    ''' </summary>
    Public Sub SetLanguage(ByRef obj As Object)
        Try
            'localize Ctrl itself
            SetCtrlLanguage(obj)

            For Each c As Object In obj.Controls
                If TypeOf (c) IsNot ILocalisable Then
                    SetLanguage(c)
                End If
            Next

            ' Menu items go through SetMenuLng so nested drop-down items are reached too.
            If IsMenuStrip(obj) Then
                For Each itm As Object In obj.Items
                    SetMenuLng(itm)
                Next
            End If

            ' Tool strip items are translated one level deep only.
            If IsToolStrip(obj) Then
                For Each itm As Object In obj.Items
                    SetCtrlLanguage(itm)
                Next
            End If
        Catch ex As Exception
            'do not break at this point
        End Try
    End Sub

    ''' <summary>
    ''' Descends only into items that are LocalisedControls.ToolStripMenuItem; other items get their
    ''' own text translated but not their sub-items.
    ''' </summary>
    Private Sub SetMenuLng(ByRef obj As Object)
        Try
            SetCtrlLanguage(obj)
            Dim m As LngSelect.LocalisedControls.ToolStripMenuItem = TryCast(obj, LngSelect.LocalisedControls.ToolStripMenuItem)

            If m IsNot Nothing Then
                For Each itm As Object In m.DropDownItems
                    If itm IsNot Nothing Then
                        SetMenuLng(itm)
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetTMenuLng(ByRef obj As Object)
        Try
            SetCtrlLanguage(obj)
            For Each itm As ToolStripButton In obj.Items
                SetTMenuLng(itm)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' For grids, each numeric column header is translated; otherwise a Text of "47" becomes
    ''' lngLst(47) and non-numeric text stays.
    ''' </summary>
    Public Sub SetCtrlLanguage(ByRef obj As Object)
        Try
            If IsGridView(obj) Then
                For Each r As DataGridViewColumn In obj.columns()
                    r.HeaderText = GetLng(r.HeaderText)
                Next
            Else
                If IsNumeric(obj.Text) Then obj.Text = GetLng(obj.Text)
            End If
        Catch ex As Exception
            'without effect
        End Try
    End Sub

    ''' <summary>
    ''' Matches by full type name: SipResultList anywhere in it, case-insensitive; the others
    ''' exactly.
    ''' </summary>
    Private Function IsGridView(ByVal obj As Object) As Boolean
        If obj.GetType.ToString.tolower.Contains("SipResultList".Tolower) Or obj.GetType.ToString.Equals("System.Windows.Forms.DataGridView") Or obj.GetType.ToString.Equals("IxsaLix.Controls.SipExtendedView") Or obj.GetType.ToString.Equals("IxsaLix.Controls.SipSimpleView") Then
            Return True
        End If
        Return False
    End Function

    Private Function IsMenuStrip(ByVal obj As Object) As Boolean
        If obj.GetType.ToString.Equals("System.Windows.Forms.MenuStrip") Or obj.GetType.ToString.Equals("LngSelect.LocalisedControls.SipToolStripDropDownButtonControl", System.StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If
        Return False
    End Function

    Private Function IsToolStrip(ByVal obj As Object) As Boolean
        If obj.GetType.ToString.Equals("System.Windows.Forms.ToolStrip") Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns id unchanged when there is no list or id is not numeric.
    ''' </summary>
    Private Function GetLng(ByVal id As String) As String
        If lngLst IsNot Nothing Then
            If IsNumeric(id) Then
                Return lngLst(Convert.ToInt32(id))
            Else
                Return id
            End If
        End If
        Return id
    End Function
End Class
