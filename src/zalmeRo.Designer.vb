Partial Class zalmeRo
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

        'Required for Windows.Forms Class Composition Designer support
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
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(zalmeRo))
        Me.TabSTRUCTAssist = Me.Factory.CreateRibbonTab
        Me.STRUCT_Assist = Me.Factory.CreateRibbonGroup
        Me.Button1 = Me.Factory.CreateRibbonButton
        Me.btn_browseDXF = Me.Factory.CreateRibbonButton
        Me.Group2 = Me.Factory.CreateRibbonGroup
        Me.Button6 = Me.Factory.CreateRibbonButton
        Me.Button7 = Me.Factory.CreateRibbonButton
        Me.Group3 = Me.Factory.CreateRibbonGroup
        Me.Button8 = Me.Factory.CreateRibbonButton
        Me.Button9 = Me.Factory.CreateRibbonButton
        Me.Group1 = Me.Factory.CreateRibbonGroup
        Me.Button2 = Me.Factory.CreateRibbonButton
        Me.Button5 = Me.Factory.CreateRibbonButton
        Me.Button3 = Me.Factory.CreateRibbonButton
        Me.Button4 = Me.Factory.CreateRibbonButton
        Me.TabSTRUCTAssist.SuspendLayout()
        Me.STRUCT_Assist.SuspendLayout()
        Me.Group2.SuspendLayout()
        Me.Group3.SuspendLayout()
        Me.Group1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabSTRUCTAssist
        '
        Me.TabSTRUCTAssist.Groups.Add(Me.STRUCT_Assist)
        Me.TabSTRUCTAssist.Groups.Add(Me.Group2)
        Me.TabSTRUCTAssist.Groups.Add(Me.Group3)
        Me.TabSTRUCTAssist.Groups.Add(Me.Group1)
        Me.TabSTRUCTAssist.KeyTip = "S"
        Me.TabSTRUCTAssist.Label = "STRUCT Assist"
        Me.TabSTRUCTAssist.Name = "TabSTRUCTAssist"
        '
        'STRUCT_Assist
        '
        Me.STRUCT_Assist.Items.Add(Me.Button1)
        Me.STRUCT_Assist.Items.Add(Me.btn_browseDXF)
        Me.STRUCT_Assist.Label = "Basic"
        Me.STRUCT_Assist.Name = "STRUCT_Assist"
        '
        'Button1
        '
        Me.Button1.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button1.KeyTip = "L"
        Me.Button1.Label = "&Launch STRUCT Assist"
        Me.Button1.Name = "Button1"
        Me.Button1.OfficeImageId = "CatalogMergeGoToNextRecord"
        Me.Button1.ScreenTip = "Launch STRUCT Assist to run Analysis"
        Me.Button1.ShowImage = True
        Me.Button1.SuperTip = "Launch STRUCT Assist for it to read your INPUT File and generate corresponding Out" & _
    "put."
        '
        'btn_browseDXF
        '
        Me.btn_browseDXF.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btn_browseDXF.Image = My.Resources.Resources.icons8_autocad_dxf_file_96
        Me.btn_browseDXF.KeyTip = "B"
        Me.btn_browseDXF.Label = "&Browse for DXF"
        Me.btn_browseDXF.Name = "btn_browseDXF"
        Me.btn_browseDXF.ScreenTip = "Browse your Machine to read DXF Path"
        Me.btn_browseDXF.ShowImage = True
        Me.btn_browseDXF.SuperTip = "Browse your Computer or any Location to read and copy the path directly into your" & _
    " INPUT File, at its defined location. "
        '
        'Group2
        '
        Me.Group2.Items.Add(Me.Button6)
        Me.Group2.Items.Add(Me.Button7)
        Me.Group2.Label = "Advanced"
        Me.Group2.Name = "Group2"
        '
        'Button6
        '
        Me.Button6.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button6.KeyTip = "G"
        Me.Button6.Label = "&Generate Custom Script"
        Me.Button6.Name = "Button6"
        Me.Button6.OfficeImageId = "BuildingBlocksCreateTableOfAuthorities"
        Me.Button6.ScreenTip = "Generate Script for Custom Launch of STRUCT Assist"
        Me.Button6.ShowImage = True
        Me.Button6.SuperTip = "Use this Script Generator to prepare simplified & automated code for Complicated A" & _
    "utomations without any Programming Knowledge."
        '
        'Button7
        '
        Me.Button7.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button7.KeyTip = "C"
        Me.Button7.Label = "Launch &Custom Script"
        Me.Button7.Name = "Button7"
        Me.Button7.OfficeImageId = "AfterInsert"
        Me.Button7.ScreenTip = "Launch STRUCT Assist to run Analysis as per the Custom Script."
        Me.Button7.ShowImage = True
        Me.Button7.SuperTip = "Launch STRUCT Assist for it to read the Custom Script from ""STRUCT Assist Script"" " & _
    "tab and perform various tasks sequentially and generate corresponding Output, if " & _
    "applicable."
        '
        'Group3
        '
        Me.Group3.Items.Add(Me.Button8)
        Me.Group3.Items.Add(Me.Button9)
        Me.Group3.Label = "General"
        Me.Group3.Name = "Group3"
        '
        'Button8
        '
        Me.Button8.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button8.KeyTip = "V"
        Me.Button8.Label = "Check for &Updates"
        Me.Button8.Name = "Button8"
        Me.Button8.OfficeImageId = "Recurrence"
        Me.Button8.ScreenTip = "Check for Updates"
        Me.Button8.ShowImage = True
        '
        'Button9
        '
        Me.Button9.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button9.KeyTip = "A"
        Me.Button9.Label = "&About"
        Me.Button9.Name = "Button9"
        Me.Button9.OfficeImageId = "Info"
        Me.Button9.ScreenTip = "About"
        Me.Button9.ShowImage = True
        Me.Button9.SuperTip = "About STRUCT Assist and zalmeRo Technologies Pvt Ltd."
        '
        'Group1
        '
        Me.Group1.Items.Add(Me.Button2)
        Me.Group1.Items.Add(Me.Button5)
        Me.Group1.Items.Add(Me.Button3)
        Me.Group1.Items.Add(Me.Button4)
        Me.Group1.Label = "Custom (Biaxial Analysis Only) - Unused"
        Me.Group1.Name = "Group1"
        Me.Group1.Visible = False
        '
        'Button2
        '
        Me.Button2.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button2.Image = My.Resources.Resources.STRUCT_Assist_Logo
        Me.Button2.KeyTip = "M"
        Me.Button2.Label = "Launch Multiple Tabs"
        Me.Button2.Name = "Button2"
        Me.Button2.ScreenTip = "Launch STRUCT Assist to run Analysis as per the Custom Script."
        Me.Button2.ShowImage = True
        Me.Button2.SuperTip = "Launch STRUCT Assist for it to read the Custom Script from ""STRUCT Assist Script"" " & _
    "tab and perform various tasks sequentially and generate corresponding Output, if " & _
    "applicable."
        '
        'Button5
        '
        Me.Button5.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button5.Image = My.Resources.Resources.STRUCT_Assist_Logo
        Me.Button5.KeyTip = "C"
        Me.Button5.Label = "Copy Output Tabs"
        Me.Button5.Name = "Button5"
        Me.Button5.ScreenTip = "Launch to make multiple copies of Output Tab"
        Me.Button5.ShowImage = True
        Me.Button5.SuperTip = "Launch to make multiple copies of ""Output_1"" tab with Prefix ""Output_XX""."
        '
        'Button3
        '
        Me.Button3.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button3.Image = My.Resources.Resources.STRUCT_Assist_Logo
        Me.Button3.KeyTip = "S"
        Me.Button3.Label = "Launch for Multiple Sections"
        Me.Button3.Name = "Button3"
        Me.Button3.ScreenTip = "Launch STRUCT Assist to run Analysis for multiple Sections from Single Input Tab"
        Me.Button3.ShowImage = True
        Me.Button3.SuperTip = resources.GetString("Button3.SuperTip")
        '
        'Button4
        '
        Me.Button4.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button4.Image = My.Resources.Resources.STRUCT_Assist_Logo
        Me.Button4.KeyTip = "P"
        Me.Button4.Label = "Launch for Particular Section"
        Me.Button4.Name = "Button4"
        Me.Button4.ScreenTip = "Launch STRUCT Assist to run Analysis for provided Section No"
        Me.Button4.ShowImage = True
        Me.Button4.SuperTip = "Launch STRUCT Assist for it to read the selected INPUT File for the provided Secti" & _
    "on No. and generate Output in corresponding Output Tab."
        '
        'zalmeRo
        '
        Me.Name = "zalmeRo"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.TabSTRUCTAssist)
        Me.TabSTRUCTAssist.ResumeLayout(False)
        Me.TabSTRUCTAssist.PerformLayout()
        Me.STRUCT_Assist.ResumeLayout(False)
        Me.STRUCT_Assist.PerformLayout()
        Me.Group2.ResumeLayout(False)
        Me.Group2.PerformLayout()
        Me.Group3.ResumeLayout(False)
        Me.Group3.PerformLayout()
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabSTRUCTAssist As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents STRUCT_Assist As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button1 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btn_browseDXF As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group1 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button2 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button3 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group2 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button4 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button5 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button6 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button7 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group3 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button8 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button9 As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class
