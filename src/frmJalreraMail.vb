Imports AddinExpress.MSO
Imports AddinExpress.OL

Partial Public Class frmJalreraMail
    Inherits System.Windows.Forms.Form

#Region "members"


    ''' <summary>
    ''' The grid reuses one editing control for its combo-box cells, so events here can come from
    ''' whichever combo-box cell is being edited, not only this column.
    ''' </summary>
    Private WithEvents colsubjCombo As DataGridViewComboBoxEditingControl
    Private WithEvents colsubsubjCombo As DataGridViewComboBoxEditingControl

    ''' <summary>
    ''' Replacing this table moves its handlers to the new instance; edits to the old table are no
    ''' longer handled.
    ''' </summary>
    Private WithEvents dataTable As System.Data.DataTable

#End Region

    ''' <summary>
    ''' Shows the options that the settings turn on, fills the data files and the systems, loads the
    ''' current system's lists, then the selected items.
    ''' </summary>
    Private Sub frmJalreraMail_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        cbMsgWorker.Visible = oai.IsSendMsg
        Label5.Visible = oai.IsSendMsg
        Button4.Visible = oai.IsSendMsg
        ComboBox1.Visible = oai.isEfunDocTik
        Label6.Visible = oai.isEfunDocTik
        tatcmb.Visible = oai.TatFlag
        lblSub.Visible = oai.TatFlag
        firstrun = True
        oai.FillDataFiles(cbSysFile)
        oai.FillSystems(cbSystem)
        firstrun = False
        changedatabase = True
        changeSystemFile()
        dataLoad()
    End Sub

    Private Sub cbSystem_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSystem.SelectedIndexChanged
        If Not firstrun Then changeSystemFile()
    End Sub

    ''' <summary>Another data file: the add-in reconnects to it and its systems and lists are loaded.</summary>
    Private Sub cbSysFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSysFile.SelectedIndexChanged
        If firstrun Then Return
        firstrun = True
        oai.ChangeDataFile(cbSysFile.Text, cbSystem)
        firstrun = False
        changedatabase = True
        changeSystemFile()
    End Sub

End Class
