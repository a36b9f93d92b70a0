Imports Janus.Windows.ExplorerBar
Imports System.Net.Mail
Imports System.ComponentModel.DataAnnotations
Imports System.Web.UI
Imports Janus.Windows.GridEX
Imports DevComponents.DotNetBar
Imports OOFManager.frmOptions
Imports Janus.Windows.GridEX.EditControls
Imports Janus.Windows.UI

Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbProxyUser As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents tbProxyPassword As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblProxyPassword As System.Windows.Forms.Label
    Friend WithEvents lblProxyUser As System.Windows.Forms.Label
    Friend WithEvents lblSerialInfo As System.Windows.Forms.Label
    Friend WithEvents cbUpdateCheckAuto As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents pnlRegHeader As System.Windows.Forms.Panel
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents lblRegistrationHeader As System.Windows.Forms.Label
    Friend WithEvents pnlregNormal As System.Windows.Forms.Panel
    Friend WithEvents pnlCloudConnect As System.Windows.Forms.Panel
    Friend WithEvents cbLicenceFromCICloudPortal As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents btChangePortal As Janus.Windows.EditControls.UIButton
    Friend WithEvents cbAllInsideCICloudPortal As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents lblResponce As System.Windows.Forms.Label
    Friend WithEvents cbIsCIPVerified As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents btConnectPortal As Janus.Windows.EditControls.UIButton
    Friend WithEvents lblWebCode As System.Windows.Forms.Label
    Friend WithEvents lblCustomerID As System.Windows.Forms.Label
    Friend WithEvents cbUseOauth As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents tbCustomerID As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents tbWebCode As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents pnlTopHeader As System.Windows.Forms.Panel
    Public WithEvents imgBorder As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cbNoOwnAD As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cbNoOwnExchange As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents bcGroupEdit As Janus.Windows.EditControls.UIButton
    Friend WithEvents bcTemplates As Janus.Windows.EditControls.UIButton
    Friend WithEvents cboLoglevel As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblLogLevel As System.Windows.Forms.Label
    Friend WithEvents lblProxyHeader As System.Windows.Forms.Label
    Friend WithEvents lblCloudQuantity As System.Windows.Forms.Label
    Friend WithEvents chkJustSwitchFullDay As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cbShowStateinGroup As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cbShowOOFUsersInTree As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents rb30min As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents rb60min As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents gbWorkLifeBalance As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents cbWLBActive As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cbWLBAllowPrivate As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents lblBwgInfo As System.Windows.Forms.Label
    Friend WithEvents bgwUpDown As Janus.Windows.GridEX.EditControls.IntegerUpDown
    Friend WithEvents lblbgwUpDown As System.Windows.Forms.Label
    Friend WithEvents cbAllowAdminViewinDialog As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents lblSwitchAt As System.Windows.Forms.Label
    Friend WithEvents tbSwitchAt As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents bcCmdlet As Janus.Windows.EditControls.UIButton
    Friend WithEvents cbUseTLS12 As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents btTest1 As Janus.Windows.EditControls.UIButton
    Friend WithEvents tbWLBGroup As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblWLBGroup As Label
    Friend WithEvents lblhlptbWLBGroup As Label
    Friend WithEvents txtShutdown As EditBox
End Class
