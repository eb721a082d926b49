Imports NorthernApex.RFID.ThingMagic

Public Class FrmOptions

    ''' <summary>
    ''' With isReadOnly True the settings are only shown. The reader is used only to show which
    ''' reader the settings are for.
    ''' </summary>
    Public Sub New(isReadOnly As Boolean, reader As MXeControl)
        InitializeComponent()

        lblReader.Text = String.Format(lblReader.Tag.ToString(), reader.SerialNumber)
        nudTxPower.Value = App.Configuration.Ant1TxPower_dBm
        nudRescanResetTmr.Value = App.Configuration.RescanResetTmr

        nudTxPower.Enabled = Not isReadOnly
        nudRescanResetTmr.Enabled = Not isReadOnly
        btnOK.Enabled = Not isReadOnly
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        App.Configuration.Ant1TxPower_dBm = nudTxPower.Value
        App.Configuration.RescanResetTmr = nudRescanResetTmr.Value
        App.Configuration.Write()
    End Sub

End Class
