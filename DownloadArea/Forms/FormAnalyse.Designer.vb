Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormAnalyse
	Inherits System.Windows.Forms.Form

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

	Friend WithEvents fam_tlpCntrYear As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_lblCntrYear As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_imgCntrYear As System.Windows.Forms.PictureBox
	Friend WithEvents fam_tlpNudCtrPerYr As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_nudToCntrYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents fam_nudFromCntrYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents fam_lblToCtrPrYr As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_tlpMain As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_tlpPatYear As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_lblPatYear As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_imgPatYear As System.Windows.Forms.PictureBox
	Friend WithEvents fam_tlpNudPatentsPerYr As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_nudToPatYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents fam_nudFromPatYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents fam_lblToPatPrYr As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_tlpAppYear As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_lblAppYear As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_imgAppYear As System.Windows.Forms.PictureBox
	Friend WithEvents fam_tlpNudAppPerYear As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_nudToAppYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents fam_nudFromAppYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents fam_lblToApp As LngSelect.LocalisedControls.Label
	Friend WithEvents cmdCancel As LngSelect.LocalisedControls.SipSimpleButton
	Friend WithEvents fam_tlpFamSegYear As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_lblFamSegYear As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_imgFamSegYear As System.Windows.Forms.PictureBox
	Friend WithEvents fam_tlpNudFamsPerSegPerYr As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_nudFromFamSegYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents fam_lblToFamPerSegPrYr As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_nudToFamSegYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents fam_tlpFamSegPie As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_imgFamSegPie As System.Windows.Forms.PictureBox
	Friend WithEvents fam_lblFamSegPie As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_tlpTopEv As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_lblTopEv As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_imgTopEv As System.Windows.Forms.PictureBox
	Friend WithEvents fam_tlpTopEvYr As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_tlpNudEvPerYr As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_nudToEvYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents fam_nudFromEvYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents fam_lblToEv As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_lblTopEvPerYear As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_imgTopEvPerYear As System.Windows.Forms.PictureBox
	Friend WithEvents fam_tlpLegalStatus As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_lblRs As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_imgTopRs As System.Windows.Forms.PictureBox
	Friend WithEvents tlpTopOptions As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents optAll As LngSelect.LocalisedControls.RadioButton
	Friend WithEvents optSelected As LngSelect.LocalisedControls.RadioButton
	Friend WithEvents optDisplayed As LngSelect.LocalisedControls.RadioButton
	Friend WithEvents optRead As LngSelect.LocalisedControls.RadioButton
	Friend WithEvents optNotRel As LngSelect.LocalisedControls.RadioButton
	Friend WithEvents optUnread As LngSelect.LocalisedControls.RadioButton
	Friend WithEvents btnHelp As LngSelect.LocalisedControls.SipSimpleButton
	Friend WithEvents panlSeperatorLineBottom As System.Windows.Forms.Panel
	Friend WithEvents fam_tlpFamSeg As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_lblFamSeg As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_imgFamSeg As System.Windows.Forms.PictureBox
	Friend WithEvents fam_comboCountrysPerYear As System.Windows.Forms.ComboBox
	Friend WithEvents fam_tlpCntrPie As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_comboCountrys As System.Windows.Forms.ComboBox
	Friend WithEvents fam_lblCtrPie As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_imgCntrCake As System.Windows.Forms.PictureBox
	Friend WithEvents fam_comboApplicantsPerYear As System.Windows.Forms.ComboBox
	Friend WithEvents tabCtrl As System.Windows.Forms.TabControl
	Friend WithEvents tabPgFam As LngSelect.LocalisedControls.TabPage
	Friend WithEvents tabPgMem As LngSelect.LocalisedControls.TabPage
	Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents panlSeperatorLineTop As System.Windows.Forms.Panel
	Friend WithEvents mem_tlpMain As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents mem_tlpCntrYear As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents mem_tlpNudCtrPerYr As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents mem_nudToCntrYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents mem_nudFromCntrYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents mem_lblToCtrPrYr As LngSelect.LocalisedControls.Label
	Friend WithEvents mem_imgCntrYear As System.Windows.Forms.PictureBox
	Friend WithEvents mem_comboCountrysPerYear As System.Windows.Forms.ComboBox
	Friend WithEvents mem_lblCntrYear As LngSelect.LocalisedControls.Label
	Friend WithEvents mem_tlpCntrPie As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents mem_comboCountrys As System.Windows.Forms.ComboBox
	Friend WithEvents mem_lblCtrPie As LngSelect.LocalisedControls.Label
	Friend WithEvents mem_imgCntrCake As System.Windows.Forms.PictureBox
	Friend WithEvents mem_tlpPatYear As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents mem_lblPatYear As LngSelect.LocalisedControls.Label
	Friend WithEvents mem_imgPatYear As System.Windows.Forms.PictureBox
	Friend WithEvents mem_tlpNudPatentsPerYr As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents mem_nudToPatYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents mem_nudFromPatYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents mem_lblToPatPrYr As LngSelect.LocalisedControls.Label
	Friend WithEvents mem_tlpAppYear As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents mem_lblAppYear As LngSelect.LocalisedControls.Label
	Friend WithEvents mem_imgAppYear As System.Windows.Forms.PictureBox
	Friend WithEvents mem_tlpNudAppPerYear As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents mem_nudToAppYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents mem_nudFromAppYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents mem_lblToApp As LngSelect.LocalisedControls.Label
	Friend WithEvents mem_comboApplicantsPerYear As System.Windows.Forms.ComboBox
	Friend WithEvents mem_tlpLegalStatus As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents mem_lblRs As LngSelect.LocalisedControls.Label
	Friend WithEvents mem_imgTopRs As System.Windows.Forms.PictureBox
	Friend WithEvents fam_tlpTopClassYear As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_lblTopClassYear As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_imgTopClassYear As System.Windows.Forms.PictureBox
	Friend WithEvents fam_tlpNudTopClass As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_nudToTopClassYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents fam_nudFromTopClassYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents fam_lblToTopClass As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_comboTopClassYear As System.Windows.Forms.ComboBox
	Friend WithEvents mem_tlpTopClassYear As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents mem_lblTopClassYear As LngSelect.LocalisedControls.Label
	Friend WithEvents mem_imgTopClassYear As System.Windows.Forms.PictureBox
	Friend WithEvents mem_tlpNudTopClass As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents mem_nudToTopClassYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents mem_nudFromTopClassYear As System.Windows.Forms.NumericUpDown
	Friend WithEvents mem_lblTopClassTo As LngSelect.LocalisedControls.Label
	Friend WithEvents mem_comboTopClassYear As System.Windows.Forms.ComboBox
	Friend WithEvents comboDate As System.Windows.Forms.ComboBox
	Friend WithEvents lblDate As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_tlpTopClass As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents fam_lblTopCls As LngSelect.LocalisedControls.Label
	Friend WithEvents fam_ComboTopClass As System.Windows.Forms.ComboBox
	Friend WithEvents fam_imgTopClass As System.Windows.Forms.PictureBox
	Friend WithEvents mem_tlpTopClass As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents mem_lblTopClass As LngSelect.LocalisedControls.Label
	Friend WithEvents mem_comboTopClass As System.Windows.Forms.ComboBox
	Friend WithEvents mem_imgTopClass As System.Windows.Forms.PictureBox
	Friend WithEvents btnOpen As LngSelect.LocalisedControls.Button
	Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

End Class
End Namespace
