Namespace CalveRex
Partial Class IncidentForm
  Inherits CYVETO.Framework.WindowsUI.BaseForm

  Public WithEvents txtDestinationFolder As System.Windows.Forms.TextBox
  Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
  Public WithEvents chkSendReply As System.Windows.Forms.CheckBox
  Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
  Friend WithEvents TipLabel1 As CYVETO.Framework.WindowsUI.TipLabel
  Public WithEvents txtIncidentID As System.Windows.Forms.TextBox
  Friend WithEvents Timer1 As System.Windows.Forms.Timer
  Friend WithEvents btnStatusConfig As System.Windows.Forms.Button
  Public WithEvents btnOK As System.Windows.Forms.Button
  Public WithEvents btnRefreshData As System.Windows.Forms.Button
  Public WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents lblIncident As System.Windows.Forms.Label
  Friend WithEvents lblTrackDetails As System.Windows.Forms.Label
  Friend WithEvents lblIncidentHidden As System.Windows.Forms.Label
  Friend WithEvents pnlTopHeading As System.Windows.Forms.Panel
  Friend WithEvents pnlStatusOuter As System.Windows.Forms.Panel
  Friend WithEvents pnlStatusInner As System.Windows.Forms.Panel
  Friend WithEvents pnlEmailSubject As System.Windows.Forms.Panel
  Friend WithEvents pnlHistoryOuter As System.Windows.Forms.Panel
  Friend WithEvents pnlHistoryInner As System.Windows.Forms.Panel
  Friend WithEvents pnlProjectDetailsOuter As System.Windows.Forms.Panel
  Friend WithEvents pnlProjectDetailsInner As System.Windows.Forms.Panel
  Friend WithEvents pnlAllocationOuter As System.Windows.Forms.Panel
  Friend WithEvents pnlAllocationInner As System.Windows.Forms.Panel
  Public WithEvents btnAlterDestination As System.Windows.Forms.Button
  Friend WithEvents cboActualTime As System.Windows.Forms.ComboBox
  Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
  Friend WithEvents txtItemURL As System.Windows.Forms.TextBox
  Friend WithEvents editBalloonToolTip As EdwardForgacs.Components.WindowsUI.EditBalloonToolTip
  Friend WithEvents txtDateCreate As System.Windows.Forms.TextBox
  Friend WithEvents txtDateUpdate As System.Windows.Forms.TextBox
  Friend WithEvents btnCheckName As System.Windows.Forms.Button
  Friend WithEvents TabPageTeamSystem As System.Windows.Forms.TabPage
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
  Friend WithEvents pnlTFS As System.Windows.Forms.Panel
  Public WithEvents btnAdd As System.Windows.Forms.Button
End Class
End Namespace
