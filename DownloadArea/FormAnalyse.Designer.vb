<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAnalyse
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tlpCntrYear As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCntrYear As LngSelect.LocalisedControls.Label
    Friend WithEvents imgCntrYear As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents nudToCntrYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudFromCntrYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblToCntrYear As LngSelect.LocalisedControls.Label
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpPatYear As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblPatYear As LngSelect.LocalisedControls.Label
    Friend WithEvents imgPatYear As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents nudToPatYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudFromPatYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblToPatYear As LngSelect.LocalisedControls.Label
    Friend WithEvents tlpAppYear As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblAppYear As LngSelect.LocalisedControls.Label
    Friend WithEvents imgAppYear As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel9 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents nudToAppYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudFromAppYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblToAppYear As LngSelect.LocalisedControls.Label
    Friend WithEvents cmdCancel As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents tlpFamSegYear As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblFamSegYear As LngSelect.LocalisedControls.Label
    Friend WithEvents imgFamSegYear As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel8 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents nudFromFamSegYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblToFamSegYear As LngSelect.LocalisedControls.Label
    Friend WithEvents nudToFamSegYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As LngSelect.LocalisedControls.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel10 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As LngSelect.LocalisedControls.Label
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents tlpFamSegPie As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents imgFamSegPie As System.Windows.Forms.PictureBox
    Friend WithEvents lblFamSegPie As LngSelect.LocalisedControls.Label
    Friend WithEvents tlpTopEv As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblTopEv As LngSelect.LocalisedControls.Label
    Friend WithEvents imgTopEv As System.Windows.Forms.PictureBox
    Friend WithEvents tlpTopEvYr As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel11 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents nudToEvYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudFromEvYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As LngSelect.LocalisedControls.Label
    Friend WithEvents lblTopEvPerYear As LngSelect.LocalisedControls.Label
    Friend WithEvents imgTopEvPerYear As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel12 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel13 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblRs As LngSelect.LocalisedControls.Label
    Friend WithEvents imgTopRs As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel14 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents optAll As LngSelect.LocalisedControls.RadioButton
    Friend WithEvents optSelected As LngSelect.LocalisedControls.RadioButton
    Friend WithEvents optDisplayed As LngSelect.LocalisedControls.RadioButton
    Friend WithEvents optRead As LngSelect.LocalisedControls.RadioButton
    Friend WithEvents optNotRel As LngSelect.LocalisedControls.RadioButton
    Friend WithEvents optUnread As LngSelect.LocalisedControls.RadioButton
    Friend WithEvents btnHelp As LngSelect.LocalisedControls.SipSimpleButton
    Friend WithEvents TableLayoutPanel15 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents tlpFamSeg As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblFamSeg As LngSelect.LocalisedControls.Label
    Friend WithEvents imgFamSeg As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label5 As LngSelect.LocalisedControls.Label
    Friend WithEvents imgPrioCc As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel17 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents nudFromPrioCc As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As LngSelect.LocalisedControls.Label
    Friend WithEvents nudToPrioCc As System.Windows.Forms.NumericUpDown
    Friend WithEvents TableLayoutPanel16 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As LngSelect.LocalisedControls.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel18 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label7 As LngSelect.LocalisedControls.Label
    Friend WithEvents imgNamedCc As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel19 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents nudFromNamedCc As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As LngSelect.LocalisedControls.Label
    Friend WithEvents nudToNamedCc As System.Windows.Forms.NumericUpDown

End Class
