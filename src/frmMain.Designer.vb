Partial Class frmMain
  Inherits System.Windows.Forms.Form

  Friend WithEvents pnlGeneralNotes As System.Windows.Forms.Panel
  Friend WithEvents grdLocations As DataGridView
  Friend WithEvents picLocation As PictureBox
  Friend WithEvents grdLocationAttachments As DataGridView
  Friend WithEvents txtLogline As RichTextBox
  Friend WithEvents cmdMyLoglines As Button
End Class
