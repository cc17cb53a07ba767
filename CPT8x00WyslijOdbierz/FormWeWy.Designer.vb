Partial Class FormWeWy
    Inherits System.Windows.Forms.Form

    Friend WithEvents ButDrukuj As System.Windows.Forms.Button
    Friend WithEvents RadioTowZGrup As System.Windows.Forms.RadioButton
    Friend WithEvents RadioTowWszyst As System.Windows.Forms.RadioButton
    Friend WithEvents CheckKodyDod As System.Windows.Forms.CheckBox
    Friend WithEvents CheckKodyKrotkie As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBezEAN As System.Windows.Forms.CheckBox
    Friend WithEvents RadioCom8300RS As System.Windows.Forms.RadioButton
    Friend WithEvents LblWersjaProgramu As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RadioCom8300Dok As System.Windows.Forms.RadioButton
    Friend WithEvents RadioCom8400Bt As System.Windows.Forms.RadioButton
    Friend WithEvents RadioCom8400VCom As System.Windows.Forms.RadioButton
    Friend WithEvents LblRodzajTransm As System.Windows.Forms.Label
    Friend WithEvents LblNumerSeryjny As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LblIleTowarow As System.Windows.Forms.Label
    Friend WithEvents LblDataBazyDanychKolekt As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LblWolnaPamiec As System.Windows.Forms.Label
    Friend WithEvents LblIleTransakcji As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents LblDataSystKolektora As System.Windows.Forms.Label
    Friend WithEvents PanelWew As System.Windows.Forms.Panel
    Friend WithEvents ButSynchronizuj As System.Windows.Forms.Button
    Friend WithEvents ButStatus As System.Windows.Forms.Button
    Friend WithEvents ButWysun As System.Windows.Forms.Button
    Friend WithEvents ButWyslijZmiany As System.Windows.Forms.Button
    Friend WithEvents ButKasujBaze As System.Windows.Forms.Button
    Friend WithEvents ButKasujDokumenty As System.Windows.Forms.Button
    Friend WithEvents PanelWysuwany As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ButWyslijWszystko As System.Windows.Forms.Button
    Friend WithEvents ButOdbierz As System.Windows.Forms.Button
    Friend WithEvents CheckedListaGrup As System.Windows.Forms.CheckedListBox
    Friend WithEvents PanelGora As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SerialPortCom As System.IO.Ports.SerialPort
    Friend WithEvents PanelDolny As System.Windows.Forms.Panel
End Class
