Partial Class frmMedidorRed
	Inherits BaseForms.FrmBase

	Private ReadOnly cboMinutos As New Krypton.Toolkit.KryptonComboBox
	Private ReadOnly lblEstado As New Krypton.Toolkit.KryptonLabel
	Private ReadOnly txtInforme As New Krypton.Toolkit.KryptonTextBox
	Private WithEvents boton As New BaseForms.Botonera
	Private ReadOnly timerEstado As New System.Windows.Forms.Timer

End Class
