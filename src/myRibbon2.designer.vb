Partial Class myRibbon2
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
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

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Tab1 = Me.Factory.CreateRibbonTab
        Me.Group1 = Me.Factory.CreateRibbonGroup
        Me.btnLinkManager = Me.Factory.CreateRibbonButton
        Me.Menu1 = Me.Factory.CreateRibbonMenu
        Me.btnSettings = Me.Factory.CreateRibbonButton
        Me.Menu3 = Me.Factory.CreateRibbonMenu
        Me.btnHelp = Me.Factory.CreateRibbonButton
        Me.btnAbout = Me.Factory.CreateRibbonButton
        Me.btnFeedback = Me.Factory.CreateRibbonButton
        Me.btnMyAccount = Me.Factory.CreateRibbonButton
        Me.Tab1.SuspendLayout()
        Me.Group1.SuspendLayout()
        '
        'Tab1
        '
        Me.Tab1.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.Tab1.ControlId.OfficeId = "TabMail"
        Me.Tab1.Groups.Add(Me.Group1)
        Me.Tab1.Label = "TabMail"
        Me.Tab1.Name = "Tab1"
        '
        'Group1
        '
        Me.Group1.Items.Add(Me.btnLinkManager)
        Me.Group1.Items.Add(Me.Menu1)
        Me.Group1.Items.Add(Me.btnMyAccount)
        Me.Group1.Label = "Ralsarex"
        Me.Group1.Name = "Group1"
        '
        'btnLinkManager
        '
        Me.btnLinkManager.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnLinkManager.Image = My.Resources.Resources.lnkmanager_32
        Me.btnLinkManager.Label = "Link Manager"
        Me.btnLinkManager.Name = "btnLinkManager"
        Me.btnLinkManager.ScreenTip = "Link Manager"
        Me.btnLinkManager.ShowImage = True
        '
        'Menu1
        '
        Me.Menu1.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Menu1.Image = My.Resources.Resources.options_32
        Me.Menu1.Items.Add(Me.btnSettings)
        Me.Menu1.Items.Add(Me.Menu3)
        Me.Menu1.Label = "Options"
        Me.Menu1.Name = "Menu1"
        Me.Menu1.ScreenTip = "Settings"
        Me.Menu1.ShowImage = True
        '
        'btnSettings
        '
        Me.btnSettings.Image = My.Resources.Resources.options_16
        Me.btnSettings.Label = "Settings"
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.ShowImage = True
        '
        'Menu3
        '
        Me.Menu3.Items.Add(Me.btnHelp)
        Me.Menu3.Items.Add(Me.btnAbout)
        Me.Menu3.Items.Add(Me.btnFeedback)
        Me.Menu3.Label = "Help"
        Me.Menu3.Name = "Menu3"
        Me.Menu3.OfficeImageId = "Help"
        Me.Menu3.ShowImage = True
        '
        'btnHelp
        '
        Me.btnHelp.Label = "Help"
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.ShowImage = True
        '
        'btnAbout
        '
        Me.btnAbout.Label = "About Ralsarex"
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.ShowImage = True
        '
        'btnFeedback
        '
        Me.btnFeedback.Label = "Send feedback"
        Me.btnFeedback.Name = "btnFeedback"
        Me.btnFeedback.ShowImage = True
        '
        'btnMyAccount
        '
        Me.btnMyAccount.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnMyAccount.Image = My.Resources.Resources.btlogo_32
        Me.btnMyAccount.Label = "My Account"
        Me.btnMyAccount.Name = "btnMyAccount"
        Me.btnMyAccount.ShowImage = True
        '
        'myRibbon2
        '
        Me.Name = "myRibbon2"
        Me.RibbonType = "Microsoft.Outlook.Explorer"
        Me.Tabs.Add(Me.Tab1)
        Me.Tab1.ResumeLayout(False)
        Me.Tab1.PerformLayout()
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()

    End Sub

    Friend WithEvents Tab1 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents Group1 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnLinkManager As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Menu1 As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents Menu3 As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnHelp As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnAbout As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnFeedback As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnMyAccount As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnSettings As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class
