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

End Class
