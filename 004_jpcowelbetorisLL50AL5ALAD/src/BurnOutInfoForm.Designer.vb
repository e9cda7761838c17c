<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BurnOutInfoForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BurnOutInfoForm))
        Me.PanelLOOP1PV = New System.Windows.Forms.Panel()
        Me.lblLoop1PV_IN4 = New System.Windows.Forms.Label()
        Me.lblLoop1PV_IN3 = New System.Windows.Forms.Label()
        Me.lblLoop1PV_RSP = New System.Windows.Forms.Label()
        Me.lblLoop1PV_PV1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblLoop1PV = New System.Windows.Forms.Label()
        Me.chkLoop1PV_PV1 = New System.Windows.Forms.CheckBox()
        Me.chkLoop1PV_IN3 = New System.Windows.Forms.CheckBox()
        Me.chkLoop1PV_RSP = New System.Windows.Forms.CheckBox()
        Me.chkLoop1PV_IN4 = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PanelLOOP1RSP = New System.Windows.Forms.Panel()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkLoop1RSP_PV1 = New System.Windows.Forms.CheckBox()
        Me.chkLoop1RSP_IN3 = New System.Windows.Forms.CheckBox()
        Me.chkLoop1RSP_RSP = New System.Windows.Forms.CheckBox()
        Me.chkLoop1RSP_IN4 = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.PanelLOOP2RSP = New System.Windows.Forms.Panel()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.chkLoop2RSP_PV1 = New System.Windows.Forms.CheckBox()
        Me.chkLoop2RSP_IN3 = New System.Windows.Forms.CheckBox()
        Me.chkLoop2RSP_RSP = New System.Windows.Forms.CheckBox()
        Me.chkLoop2RSP_IN4 = New System.Windows.Forms.CheckBox()
        Me.PanelLOOP2PV = New System.Windows.Forms.Panel()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.chkLoop2PV_PV1 = New System.Windows.Forms.CheckBox()
        Me.chkLoop2PV_IN3 = New System.Windows.Forms.CheckBox()
        Me.chkLoop2PV_RSP = New System.Windows.Forms.CheckBox()
        Me.chkLoop2PV_IN4 = New System.Windows.Forms.CheckBox()
        Me.GroupExplan = New System.Windows.Forms.GroupBox()
        Me.lblExplan = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.PanelLOOP1PV.SuspendLayout()
        Me.PanelLOOP1RSP.SuspendLayout()
        Me.PanelLOOP2RSP.SuspendLayout()
        Me.PanelLOOP2PV.SuspendLayout()
        Me.GroupExplan.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelLOOP1PV
        '
        resources.ApplyResources(Me.PanelLOOP1PV, "PanelLOOP1PV")
        Me.PanelLOOP1PV.Controls.Add(Me.lblLoop1PV_IN4)
        Me.PanelLOOP1PV.Controls.Add(Me.lblLoop1PV_IN3)
        Me.PanelLOOP1PV.Controls.Add(Me.lblLoop1PV_RSP)
        Me.PanelLOOP1PV.Controls.Add(Me.lblLoop1PV_PV1)
        Me.PanelLOOP1PV.Controls.Add(Me.Label4)
        Me.PanelLOOP1PV.Controls.Add(Me.Label5)
        Me.PanelLOOP1PV.Controls.Add(Me.Label3)
        Me.PanelLOOP1PV.Controls.Add(Me.Label1)
        Me.PanelLOOP1PV.Controls.Add(Me.lblLoop1PV)
        Me.PanelLOOP1PV.Controls.Add(Me.chkLoop1PV_PV1)
        Me.PanelLOOP1PV.Controls.Add(Me.chkLoop1PV_IN3)
        Me.PanelLOOP1PV.Controls.Add(Me.chkLoop1PV_RSP)
        Me.PanelLOOP1PV.Controls.Add(Me.chkLoop1PV_IN4)
        Me.PanelLOOP1PV.Name = "PanelLOOP1PV"
        '
        'lblLoop1PV_IN4
        '
        resources.ApplyResources(Me.lblLoop1PV_IN4, "lblLoop1PV_IN4")
        Me.lblLoop1PV_IN4.Name = "lblLoop1PV_IN4"
        '
        'lblLoop1PV_IN3
        '
        resources.ApplyResources(Me.lblLoop1PV_IN3, "lblLoop1PV_IN3")
        Me.lblLoop1PV_IN3.Name = "lblLoop1PV_IN3"
        '
        'lblLoop1PV_RSP
        '
        resources.ApplyResources(Me.lblLoop1PV_RSP, "lblLoop1PV_RSP")
        Me.lblLoop1PV_RSP.Name = "lblLoop1PV_RSP"
        '
        'lblLoop1PV_PV1
        '
        resources.ApplyResources(Me.lblLoop1PV_PV1, "lblLoop1PV_PV1")
        Me.lblLoop1PV_PV1.Name = "lblLoop1PV_PV1"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Name = "Label5"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Name = "Label3"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Name = "Label1"
        '
        'lblLoop1PV
        '
        resources.ApplyResources(Me.lblLoop1PV, "lblLoop1PV")
        Me.lblLoop1PV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLoop1PV.Name = "lblLoop1PV"
        '
        'chkLoop1PV_PV1
        '
        resources.ApplyResources(Me.chkLoop1PV_PV1, "chkLoop1PV_PV1")
        Me.chkLoop1PV_PV1.Name = "chkLoop1PV_PV1"
        Me.chkLoop1PV_PV1.UseVisualStyleBackColor = False
        '
        'chkLoop1PV_IN3
        '
        resources.ApplyResources(Me.chkLoop1PV_IN3, "chkLoop1PV_IN3")
        Me.chkLoop1PV_IN3.Name = "chkLoop1PV_IN3"
        Me.chkLoop1PV_IN3.UseVisualStyleBackColor = False
        '
        'chkLoop1PV_RSP
        '
        resources.ApplyResources(Me.chkLoop1PV_RSP, "chkLoop1PV_RSP")
        Me.chkLoop1PV_RSP.Name = "chkLoop1PV_RSP"
        Me.chkLoop1PV_RSP.UseVisualStyleBackColor = False
        '
        'chkLoop1PV_IN4
        '
        resources.ApplyResources(Me.chkLoop1PV_IN4, "chkLoop1PV_IN4")
        Me.chkLoop1PV_IN4.Name = "chkLoop1PV_IN4"
        Me.chkLoop1PV_IN4.UseVisualStyleBackColor = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Name = "Label2"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Name = "Label8"
        '
        'PanelLOOP1RSP
        '
        resources.ApplyResources(Me.PanelLOOP1RSP, "PanelLOOP1RSP")
        Me.PanelLOOP1RSP.Controls.Add(Me.Label28)
        Me.PanelLOOP1RSP.Controls.Add(Me.Label29)
        Me.PanelLOOP1RSP.Controls.Add(Me.Label9)
        Me.PanelLOOP1RSP.Controls.Add(Me.Label30)
        Me.PanelLOOP1RSP.Controls.Add(Me.Label10)
        Me.PanelLOOP1RSP.Controls.Add(Me.Label31)
        Me.PanelLOOP1RSP.Controls.Add(Me.Label11)
        Me.PanelLOOP1RSP.Controls.Add(Me.Label12)
        Me.PanelLOOP1RSP.Controls.Add(Me.Label13)
        Me.PanelLOOP1RSP.Controls.Add(Me.chkLoop1RSP_PV1)
        Me.PanelLOOP1RSP.Controls.Add(Me.chkLoop1RSP_IN3)
        Me.PanelLOOP1RSP.Controls.Add(Me.chkLoop1RSP_RSP)
        Me.PanelLOOP1RSP.Controls.Add(Me.chkLoop1RSP_IN4)
        Me.PanelLOOP1RSP.Name = "PanelLOOP1RSP"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Name = "Label9"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Name = "Label10"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Name = "Label11"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Name = "Label12"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.Name = "Label13"
        '
        'chkLoop1RSP_PV1
        '
        resources.ApplyResources(Me.chkLoop1RSP_PV1, "chkLoop1RSP_PV1")
        Me.chkLoop1RSP_PV1.Name = "chkLoop1RSP_PV1"
        Me.chkLoop1RSP_PV1.UseVisualStyleBackColor = True
        '
        'chkLoop1RSP_IN3
        '
        resources.ApplyResources(Me.chkLoop1RSP_IN3, "chkLoop1RSP_IN3")
        Me.chkLoop1RSP_IN3.Name = "chkLoop1RSP_IN3"
        Me.chkLoop1RSP_IN3.UseVisualStyleBackColor = True
        '
        'chkLoop1RSP_RSP
        '
        resources.ApplyResources(Me.chkLoop1RSP_RSP, "chkLoop1RSP_RSP")
        Me.chkLoop1RSP_RSP.Name = "chkLoop1RSP_RSP"
        Me.chkLoop1RSP_RSP.UseVisualStyleBackColor = True
        '
        'chkLoop1RSP_IN4
        '
        resources.ApplyResources(Me.chkLoop1RSP_IN4, "chkLoop1RSP_IN4")
        Me.chkLoop1RSP_IN4.Name = "chkLoop1RSP_IN4"
        Me.chkLoop1RSP_IN4.UseVisualStyleBackColor = True
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Name = "Label14"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Name = "Label15"
        '
        'PanelLOOP2RSP
        '
        resources.ApplyResources(Me.PanelLOOP2RSP, "PanelLOOP2RSP")
        Me.PanelLOOP2RSP.Controls.Add(Me.Label36)
        Me.PanelLOOP2RSP.Controls.Add(Me.Label15)
        Me.PanelLOOP2RSP.Controls.Add(Me.Label37)
        Me.PanelLOOP2RSP.Controls.Add(Me.Label38)
        Me.PanelLOOP2RSP.Controls.Add(Me.Label14)
        Me.PanelLOOP2RSP.Controls.Add(Me.Label39)
        Me.PanelLOOP2RSP.Controls.Add(Me.Label16)
        Me.PanelLOOP2RSP.Controls.Add(Me.Label17)
        Me.PanelLOOP2RSP.Controls.Add(Me.Label18)
        Me.PanelLOOP2RSP.Controls.Add(Me.Label19)
        Me.PanelLOOP2RSP.Controls.Add(Me.Label20)
        Me.PanelLOOP2RSP.Controls.Add(Me.chkLoop2RSP_PV1)
        Me.PanelLOOP2RSP.Controls.Add(Me.chkLoop2RSP_IN3)
        Me.PanelLOOP2RSP.Controls.Add(Me.chkLoop2RSP_RSP)
        Me.PanelLOOP2RSP.Controls.Add(Me.chkLoop2RSP_IN4)
        Me.PanelLOOP2RSP.Name = "PanelLOOP2RSP"
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Name = "Label16"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Name = "Label17"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Name = "Label18"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.Name = "Label19"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label20.Name = "Label20"
        '
        'chkLoop2RSP_PV1
        '
        resources.ApplyResources(Me.chkLoop2RSP_PV1, "chkLoop2RSP_PV1")
        Me.chkLoop2RSP_PV1.Name = "chkLoop2RSP_PV1"
        Me.chkLoop2RSP_PV1.UseVisualStyleBackColor = True
        '
        'chkLoop2RSP_IN3
        '
        resources.ApplyResources(Me.chkLoop2RSP_IN3, "chkLoop2RSP_IN3")
        Me.chkLoop2RSP_IN3.Name = "chkLoop2RSP_IN3"
        Me.chkLoop2RSP_IN3.UseVisualStyleBackColor = True
        '
        'chkLoop2RSP_RSP
        '
        resources.ApplyResources(Me.chkLoop2RSP_RSP, "chkLoop2RSP_RSP")
        Me.chkLoop2RSP_RSP.Name = "chkLoop2RSP_RSP"
        Me.chkLoop2RSP_RSP.UseVisualStyleBackColor = True
        '
        'chkLoop2RSP_IN4
        '
        resources.ApplyResources(Me.chkLoop2RSP_IN4, "chkLoop2RSP_IN4")
        Me.chkLoop2RSP_IN4.Name = "chkLoop2RSP_IN4"
        Me.chkLoop2RSP_IN4.UseVisualStyleBackColor = True
        '
        'PanelLOOP2PV
        '
        resources.ApplyResources(Me.PanelLOOP2PV, "PanelLOOP2PV")
        Me.PanelLOOP2PV.Controls.Add(Me.Label32)
        Me.PanelLOOP2PV.Controls.Add(Me.Label21)
        Me.PanelLOOP2PV.Controls.Add(Me.Label33)
        Me.PanelLOOP2PV.Controls.Add(Me.Label22)
        Me.PanelLOOP2PV.Controls.Add(Me.Label34)
        Me.PanelLOOP2PV.Controls.Add(Me.Label35)
        Me.PanelLOOP2PV.Controls.Add(Me.Label23)
        Me.PanelLOOP2PV.Controls.Add(Me.Label24)
        Me.PanelLOOP2PV.Controls.Add(Me.Label25)
        Me.PanelLOOP2PV.Controls.Add(Me.Label26)
        Me.PanelLOOP2PV.Controls.Add(Me.Label27)
        Me.PanelLOOP2PV.Controls.Add(Me.chkLoop2PV_PV1)
        Me.PanelLOOP2PV.Controls.Add(Me.chkLoop2PV_IN3)
        Me.PanelLOOP2PV.Controls.Add(Me.chkLoop2PV_RSP)
        Me.PanelLOOP2PV.Controls.Add(Me.chkLoop2PV_IN4)
        Me.PanelLOOP2PV.Name = "PanelLOOP2PV"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label21.Name = "Label21"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label22.Name = "Label22"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label23.Name = "Label23"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label24.Name = "Label24"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label25.Name = "Label25"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label26.Name = "Label26"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label27.Name = "Label27"
        '
        'chkLoop2PV_PV1
        '
        resources.ApplyResources(Me.chkLoop2PV_PV1, "chkLoop2PV_PV1")
        Me.chkLoop2PV_PV1.Name = "chkLoop2PV_PV1"
        Me.chkLoop2PV_PV1.UseVisualStyleBackColor = True
        '
        'chkLoop2PV_IN3
        '
        resources.ApplyResources(Me.chkLoop2PV_IN3, "chkLoop2PV_IN3")
        Me.chkLoop2PV_IN3.Name = "chkLoop2PV_IN3"
        Me.chkLoop2PV_IN3.UseVisualStyleBackColor = True
        '
        'chkLoop2PV_RSP
        '
        resources.ApplyResources(Me.chkLoop2PV_RSP, "chkLoop2PV_RSP")
        Me.chkLoop2PV_RSP.Name = "chkLoop2PV_RSP"
        Me.chkLoop2PV_RSP.UseVisualStyleBackColor = True
        '
        'chkLoop2PV_IN4
        '
        resources.ApplyResources(Me.chkLoop2PV_IN4, "chkLoop2PV_IN4")
        Me.chkLoop2PV_IN4.Name = "chkLoop2PV_IN4"
        Me.chkLoop2PV_IN4.UseVisualStyleBackColor = True
        '
        'GroupExplan
        '
        resources.ApplyResources(Me.GroupExplan, "GroupExplan")
        Me.GroupExplan.Controls.Add(Me.lblExplan)
        Me.GroupExplan.Name = "GroupExplan"
        Me.GroupExplan.TabStop = False
        '
        'lblExplan
        '
        resources.ApplyResources(Me.lblExplan, "lblExplan")
        Me.lblExplan.Name = "lblExplan"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'BurnOutInfoForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupExplan)
        Me.Controls.Add(Me.PanelLOOP2PV)
        Me.Controls.Add(Me.PanelLOOP2RSP)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.PanelLOOP1RSP)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PanelLOOP1PV)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BurnOutInfoForm"
        Me.PanelLOOP1PV.ResumeLayout(False)
        Me.PanelLOOP1PV.PerformLayout()
        Me.PanelLOOP1RSP.ResumeLayout(False)
        Me.PanelLOOP1RSP.PerformLayout()
        Me.PanelLOOP2RSP.ResumeLayout(False)
        Me.PanelLOOP2RSP.PerformLayout()
        Me.PanelLOOP2PV.ResumeLayout(False)
        Me.PanelLOOP2PV.PerformLayout()
        Me.GroupExplan.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelLOOP1PV As System.Windows.Forms.Panel
    Friend WithEvents lblLoop1PV As System.Windows.Forms.Label
    Friend WithEvents chkLoop1PV_PV1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoop1PV_IN3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoop1PV_RSP As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoop1PV_IN4 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PanelLOOP1RSP As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkLoop1RSP_PV1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoop1RSP_IN3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoop1RSP_RSP As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoop1RSP_IN4 As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents PanelLOOP2RSP As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents chkLoop2RSP_PV1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoop2RSP_IN3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoop2RSP_RSP As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoop2RSP_IN4 As System.Windows.Forms.CheckBox
    Friend WithEvents PanelLOOP2PV As System.Windows.Forms.Panel
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents chkLoop2PV_PV1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoop2PV_IN3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoop2PV_RSP As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoop2PV_IN4 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupExplan As System.Windows.Forms.GroupBox
    Friend WithEvents lblExplan As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblLoop1PV_RSP As System.Windows.Forms.Label
    Friend WithEvents lblLoop1PV_PV1 As System.Windows.Forms.Label
    Friend WithEvents lblLoop1PV_IN4 As System.Windows.Forms.Label
    Friend WithEvents lblLoop1PV_IN3 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
End Class
