<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ArmTrajSim
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txbxEndPosx = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_Sing_Axis_Cartesian = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_Polar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_Sequential_Joint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_Dual_Axis = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_AbsolutePosition = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_MotionMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_ScreenOnly = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_ScreenAndHardware = New System.Windows.Forms.ToolStripMenuItem()
        Me.txbxAnglea = New System.Windows.Forms.TextBox()
        Me.txbxTrajMode = New System.Windows.Forms.TextBox()
        Me.lblTrajSet = New System.Windows.Forms.Label()
        Me.lblAngles = New System.Windows.Forms.Label()
        Me.lblEndPos = New System.Windows.Forms.Label()
        Me.txbxMeasAngb = New System.Windows.Forms.TextBox()
        Me.txbxMeasAngA = New System.Windows.Forms.TextBox()
        Me.lblMeasAng = New System.Windows.Forms.Label()
        Me.lblAngErr = New System.Windows.Forms.Label()
        Me.txbxAngErr1 = New System.Windows.Forms.TextBox()
        Me.txbxAngErr2 = New System.Windows.Forms.TextBox()
        Me.lblKpro = New System.Windows.Forms.Label()
        Me.lblKint = New System.Windows.Forms.Label()
        Me.tmrReadPos = New System.Windows.Forms.Timer(Me.components)
        Me.lblA = New System.Windows.Forms.Label()
        Me.lblB = New System.Windows.Forms.Label()
        Me.lblX = New System.Windows.Forms.Label()
        Me.lblKdrv = New System.Windows.Forms.Label()
        Me.lblY = New System.Windows.Forms.Label()
        Me.txbxEndPosy = New System.Windows.Forms.TextBox()
        Me.txbxAngleb = New System.Windows.Forms.TextBox()
        Me.txbxKpro1 = New System.Windows.Forms.TextBox()
        Me.txbxKpro2 = New System.Windows.Forms.TextBox()
        Me.txbxKint1 = New System.Windows.Forms.TextBox()
        Me.txbxKint2 = New System.Windows.Forms.TextBox()
        Me.txbxKdrva = New System.Windows.Forms.TextBox()
        Me.txbxKdrvb = New System.Windows.Forms.TextBox()
        Me.btnStowArm = New System.Windows.Forms.Button()
        Me.TxbxTime = New System.Windows.Forms.TextBox()
        Me.lbltime = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txbxEndPosx
        '
        Me.txbxEndPosx.Location = New System.Drawing.Point(23, 54)
        Me.txbxEndPosx.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbxEndPosx.Name = "txbxEndPosx"
        Me.txbxEndPosx.Size = New System.Drawing.Size(57, 22)
        Me.txbxEndPosx.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(4, 190)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(101, 28)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Stop"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.mnu_MotionMode})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(849, 28)
        Me.MenuStrip1.TabIndex = 6
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_Sing_Axis_Cartesian, Me.mnu_Polar, Me.mnu_Sequential_Joint, Me.mnu_Dual_Axis, Me.mnu_AbsolutePosition})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(86, 24)
        Me.ToolStripMenuItem1.Text = "Trajectory"
        '
        'mnu_Sing_Axis_Cartesian
        '
        Me.mnu_Sing_Axis_Cartesian.Name = "mnu_Sing_Axis_Cartesian"
        Me.mnu_Sing_Axis_Cartesian.Size = New System.Drawing.Size(207, 24)
        Me.mnu_Sing_Axis_Cartesian.Text = "Sing_Axis_Cartesian"
        '
        'mnu_Polar
        '
        Me.mnu_Polar.Name = "mnu_Polar"
        Me.mnu_Polar.Size = New System.Drawing.Size(207, 24)
        Me.mnu_Polar.Text = "Polar"
        '
        'mnu_Sequential_Joint
        '
        Me.mnu_Sequential_Joint.Name = "mnu_Sequential_Joint"
        Me.mnu_Sequential_Joint.Size = New System.Drawing.Size(207, 24)
        Me.mnu_Sequential_Joint.Text = "Sequential_Joint"
        '
        'mnu_Dual_Axis
        '
        Me.mnu_Dual_Axis.Name = "mnu_Dual_Axis"
        Me.mnu_Dual_Axis.Size = New System.Drawing.Size(207, 24)
        Me.mnu_Dual_Axis.Text = "Dual_Axis"
        '
        'mnu_AbsolutePosition
        '
        Me.mnu_AbsolutePosition.Name = "mnu_AbsolutePosition"
        Me.mnu_AbsolutePosition.Size = New System.Drawing.Size(207, 24)
        Me.mnu_AbsolutePosition.Text = "Absolute_Position"
        '
        'mnu_MotionMode
        '
        Me.mnu_MotionMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_ScreenOnly, Me.mnu_ScreenAndHardware})
        Me.mnu_MotionMode.Name = "mnu_MotionMode"
        Me.mnu_MotionMode.Size = New System.Drawing.Size(65, 24)
        Me.mnu_MotionMode.Text = "Object"
        '
        'mnu_ScreenOnly
        '
        Me.mnu_ScreenOnly.Name = "mnu_ScreenOnly"
        Me.mnu_ScreenOnly.Size = New System.Drawing.Size(220, 24)
        Me.mnu_ScreenOnly.Text = "Screen Only"
        '
        'mnu_ScreenAndHardware
        '
        Me.mnu_ScreenAndHardware.Name = "mnu_ScreenAndHardware"
        Me.mnu_ScreenAndHardware.Size = New System.Drawing.Size(220, 24)
        Me.mnu_ScreenAndHardware.Text = "Screen and Hardware"
        '
        'txbxAnglea
        '
        Me.txbxAnglea.Location = New System.Drawing.Point(137, 54)
        Me.txbxAnglea.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbxAnglea.Name = "txbxAnglea"
        Me.txbxAnglea.Size = New System.Drawing.Size(77, 22)
        Me.txbxAnglea.TabIndex = 7
        '
        'txbxTrajMode
        '
        Me.txbxTrajMode.Location = New System.Drawing.Point(4, 128)
        Me.txbxTrajMode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbxTrajMode.Name = "txbxTrajMode"
        Me.txbxTrajMode.Size = New System.Drawing.Size(116, 22)
        Me.txbxTrajMode.TabIndex = 8
        '
        'lblTrajSet
        '
        Me.lblTrajSet.AutoSize = True
        Me.lblTrajSet.Location = New System.Drawing.Point(1, 108)
        Me.lblTrajSet.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTrajSet.Name = "lblTrajSet"
        Me.lblTrajSet.Size = New System.Drawing.Size(120, 17)
        Me.lblTrajSet.TabIndex = 9
        Me.lblTrajSet.Text = "Trajectory Setting"
        '
        'lblAngles
        '
        Me.lblAngles.AutoSize = True
        Me.lblAngles.Location = New System.Drawing.Point(135, 31)
        Me.lblAngles.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAngles.Name = "lblAngles"
        Me.lblAngles.Size = New System.Drawing.Size(51, 17)
        Me.lblAngles.TabIndex = 10
        Me.lblAngles.Text = "Angles"
        '
        'lblEndPos
        '
        Me.lblEndPos.AutoSize = True
        Me.lblEndPos.Location = New System.Drawing.Point(12, 31)
        Me.lblEndPos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEndPos.Name = "lblEndPos"
        Me.lblEndPos.Size = New System.Drawing.Size(61, 17)
        Me.lblEndPos.TabIndex = 11
        Me.lblEndPos.Text = "End Pos"
        '
        'txbxMeasAngb
        '
        Me.txbxMeasAngb.Location = New System.Drawing.Point(345, 86)
        Me.txbxMeasAngb.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbxMeasAngb.Name = "txbxMeasAngb"
        Me.txbxMeasAngb.Size = New System.Drawing.Size(89, 22)
        Me.txbxMeasAngb.TabIndex = 12
        '
        'txbxMeasAngA
        '
        Me.txbxMeasAngA.Location = New System.Drawing.Point(345, 53)
        Me.txbxMeasAngA.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbxMeasAngA.Name = "txbxMeasAngA"
        Me.txbxMeasAngA.Size = New System.Drawing.Size(89, 22)
        Me.txbxMeasAngA.TabIndex = 13
        '
        'lblMeasAng
        '
        Me.lblMeasAng.AutoSize = True
        Me.lblMeasAng.Location = New System.Drawing.Point(341, 30)
        Me.lblMeasAng.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMeasAng.Name = "lblMeasAng"
        Me.lblMeasAng.Size = New System.Drawing.Size(93, 17)
        Me.lblMeasAng.TabIndex = 14
        Me.lblMeasAng.Text = "Meas. Angles"
        '
        'lblAngErr
        '
        Me.lblAngErr.AutoSize = True
        Me.lblAngErr.Location = New System.Drawing.Point(449, 30)
        Me.lblAngErr.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAngErr.Name = "lblAngErr"
        Me.lblAngErr.Size = New System.Drawing.Size(80, 17)
        Me.lblAngErr.TabIndex = 15
        Me.lblAngErr.Text = "Angle Error"
        '
        'txbxAngErr1
        '
        Me.txbxAngErr1.Location = New System.Drawing.Point(444, 53)
        Me.txbxAngErr1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbxAngErr1.Name = "txbxAngErr1"
        Me.txbxAngErr1.Size = New System.Drawing.Size(79, 22)
        Me.txbxAngErr1.TabIndex = 18
        '
        'txbxAngErr2
        '
        Me.txbxAngErr2.Location = New System.Drawing.Point(444, 85)
        Me.txbxAngErr2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbxAngErr2.Name = "txbxAngErr2"
        Me.txbxAngErr2.Size = New System.Drawing.Size(79, 22)
        Me.txbxAngErr2.TabIndex = 19
        '
        'lblKpro
        '
        Me.lblKpro.AutoSize = True
        Me.lblKpro.Location = New System.Drawing.Point(547, 30)
        Me.lblKpro.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblKpro.Name = "lblKpro"
        Me.lblKpro.Size = New System.Drawing.Size(38, 17)
        Me.lblKpro.TabIndex = 20
        Me.lblKpro.Text = "Kpro"
        '
        'lblKint
        '
        Me.lblKint.AutoSize = True
        Me.lblKint.Location = New System.Drawing.Point(625, 30)
        Me.lblKint.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblKint.Name = "lblKint"
        Me.lblKint.Size = New System.Drawing.Size(32, 17)
        Me.lblKint.TabIndex = 21
        Me.lblKint.Text = "Kint"
        '
        'tmrReadPos
        '
        '
        'lblA
        '
        Me.lblA.AutoSize = True
        Me.lblA.Location = New System.Drawing.Point(113, 58)
        Me.lblA.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblA.Name = "lblA"
        Me.lblA.Size = New System.Drawing.Size(17, 17)
        Me.lblA.TabIndex = 28
        Me.lblA.Text = "A"
        '
        'lblB
        '
        Me.lblB.AutoSize = True
        Me.lblB.Location = New System.Drawing.Point(113, 86)
        Me.lblB.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblB.Name = "lblB"
        Me.lblB.Size = New System.Drawing.Size(17, 17)
        Me.lblB.TabIndex = 29
        Me.lblB.Text = "B"
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Location = New System.Drawing.Point(1, 57)
        Me.lblX.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(17, 17)
        Me.lblX.TabIndex = 30
        Me.lblX.Text = "X"
        '
        'lblKdrv
        '
        Me.lblKdrv.AutoSize = True
        Me.lblKdrv.Location = New System.Drawing.Point(708, 33)
        Me.lblKdrv.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblKdrv.Name = "lblKdrv"
        Me.lblKdrv.Size = New System.Drawing.Size(37, 17)
        Me.lblKdrv.TabIndex = 31
        Me.lblKdrv.Text = "Kdrv"
        '
        'lblY
        '
        Me.lblY.AutoSize = True
        Me.lblY.Location = New System.Drawing.Point(1, 86)
        Me.lblY.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(17, 17)
        Me.lblY.TabIndex = 32
        Me.lblY.Text = "Y"
        '
        'txbxEndPosy
        '
        Me.txbxEndPosy.Location = New System.Drawing.Point(23, 86)
        Me.txbxEndPosy.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbxEndPosy.Name = "txbxEndPosy"
        Me.txbxEndPosy.Size = New System.Drawing.Size(57, 22)
        Me.txbxEndPosy.TabIndex = 33
        '
        'txbxAngleb
        '
        Me.txbxAngleb.Location = New System.Drawing.Point(137, 86)
        Me.txbxAngleb.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbxAngleb.Name = "txbxAngleb"
        Me.txbxAngleb.Size = New System.Drawing.Size(79, 22)
        Me.txbxAngleb.TabIndex = 34
        '
        'txbxKpro1
        '
        Me.txbxKpro1.Location = New System.Drawing.Point(551, 52)
        Me.txbxKpro1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbxKpro1.Name = "txbxKpro1"
        Me.txbxKpro1.Size = New System.Drawing.Size(51, 22)
        Me.txbxKpro1.TabIndex = 35
        Me.txbxKpro1.Text = "1000.0"
        '
        'txbxKpro2
        '
        Me.txbxKpro2.Location = New System.Drawing.Point(551, 84)
        Me.txbxKpro2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbxKpro2.Name = "txbxKpro2"
        Me.txbxKpro2.Size = New System.Drawing.Size(51, 22)
        Me.txbxKpro2.TabIndex = 36
        Me.txbxKpro2.Text = "1000.0"
        '
        'txbxKint1
        '
        Me.txbxKint1.Location = New System.Drawing.Point(629, 53)
        Me.txbxKint1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbxKint1.Name = "txbxKint1"
        Me.txbxKint1.Size = New System.Drawing.Size(48, 22)
        Me.txbxKint1.TabIndex = 38
        Me.txbxKint1.Text = "0.0"
        '
        'txbxKint2
        '
        Me.txbxKint2.Location = New System.Drawing.Point(629, 86)
        Me.txbxKint2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbxKint2.Name = "txbxKint2"
        Me.txbxKint2.Size = New System.Drawing.Size(48, 22)
        Me.txbxKint2.TabIndex = 39
        Me.txbxKint2.Text = "0.0"
        '
        'txbxKdrva
        '
        Me.txbxKdrva.Location = New System.Drawing.Point(712, 53)
        Me.txbxKdrva.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbxKdrva.Name = "txbxKdrva"
        Me.txbxKdrva.Size = New System.Drawing.Size(68, 22)
        Me.txbxKdrva.TabIndex = 40
        Me.txbxKdrva.Text = "20"
        '
        'txbxKdrvb
        '
        Me.txbxKdrvb.Location = New System.Drawing.Point(712, 87)
        Me.txbxKdrvb.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbxKdrvb.Name = "txbxKdrvb"
        Me.txbxKdrvb.Size = New System.Drawing.Size(68, 22)
        Me.txbxKdrvb.TabIndex = 41
        Me.txbxKdrvb.Text = "20"
        '
        'btnStowArm
        '
        Me.btnStowArm.Location = New System.Drawing.Point(5, 158)
        Me.btnStowArm.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnStowArm.Name = "btnStowArm"
        Me.btnStowArm.Size = New System.Drawing.Size(100, 28)
        Me.btnStowArm.TabIndex = 42
        Me.btnStowArm.Text = "StowArm"
        Me.btnStowArm.UseVisualStyleBackColor = True
        '
        'TxbxTime
        '
        Me.TxbxTime.Location = New System.Drawing.Point(712, 144)
        Me.TxbxTime.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxbxTime.Name = "TxbxTime"
        Me.TxbxTime.Size = New System.Drawing.Size(120, 22)
        Me.TxbxTime.TabIndex = 43
        '
        'lbltime
        '
        Me.lbltime.AutoSize = True
        Me.lbltime.Location = New System.Drawing.Point(721, 124)
        Me.lbltime.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbltime.Name = "lbltime"
        Me.lbltime.Size = New System.Drawing.Size(94, 17)
        Me.lbltime.TabIndex = 44
        Me.lbltime.Text = "Elasped Time"
        '
        'ArmTrajSim
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(849, 758)
        Me.Controls.Add(Me.lbltime)
        Me.Controls.Add(Me.TxbxTime)
        Me.Controls.Add(Me.btnStowArm)
        Me.Controls.Add(Me.txbxKdrvb)
        Me.Controls.Add(Me.txbxKdrva)
        Me.Controls.Add(Me.txbxKint2)
        Me.Controls.Add(Me.txbxKint1)
        Me.Controls.Add(Me.txbxKpro2)
        Me.Controls.Add(Me.txbxKpro1)
        Me.Controls.Add(Me.txbxAngleb)
        Me.Controls.Add(Me.txbxEndPosy)
        Me.Controls.Add(Me.lblY)
        Me.Controls.Add(Me.lblKdrv)
        Me.Controls.Add(Me.lblX)
        Me.Controls.Add(Me.lblB)
        Me.Controls.Add(Me.lblA)
        Me.Controls.Add(Me.lblKint)
        Me.Controls.Add(Me.lblKpro)
        Me.Controls.Add(Me.txbxAngErr2)
        Me.Controls.Add(Me.txbxAngErr1)
        Me.Controls.Add(Me.lblAngErr)
        Me.Controls.Add(Me.lblMeasAng)
        Me.Controls.Add(Me.txbxMeasAngA)
        Me.Controls.Add(Me.txbxMeasAngb)
        Me.Controls.Add(Me.lblEndPos)
        Me.Controls.Add(Me.lblAngles)
        Me.Controls.Add(Me.lblTrajSet)
        Me.Controls.Add(Me.txbxTrajMode)
        Me.Controls.Add(Me.txbxAnglea)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txbxEndPosx)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "ArmTrajSim"
        Me.Text = "ArmTrajSim"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txbxEndPosx As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_Sing_Axis_Cartesian As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_Polar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_Sequential_Joint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_MotionMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_ScreenOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_ScreenAndHardware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_Dual_Axis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txbxAnglea As System.Windows.Forms.TextBox
    Friend WithEvents txbxTrajMode As System.Windows.Forms.TextBox
    Friend WithEvents lblTrajSet As System.Windows.Forms.Label
    Friend WithEvents lblAngles As System.Windows.Forms.Label
    Friend WithEvents lblEndPos As System.Windows.Forms.Label
    Friend WithEvents txbxMeasAngb As System.Windows.Forms.TextBox
    Friend WithEvents txbxMeasAngA As System.Windows.Forms.TextBox
    Friend WithEvents lblMeasAng As System.Windows.Forms.Label
    Friend WithEvents lblAngErr As System.Windows.Forms.Label
    Friend WithEvents txbxAngErr1 As System.Windows.Forms.TextBox
    Friend WithEvents txbxAngErr2 As System.Windows.Forms.TextBox
    Friend WithEvents lblKpro As System.Windows.Forms.Label
    Friend WithEvents lblKint As System.Windows.Forms.Label
    Friend WithEvents tmrReadPos As System.Windows.Forms.Timer
    Friend WithEvents lblA As System.Windows.Forms.Label
    Friend WithEvents lblB As System.Windows.Forms.Label
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents lblKdrv As System.Windows.Forms.Label
    Friend WithEvents lblY As System.Windows.Forms.Label
    Friend WithEvents txbxEndPosy As System.Windows.Forms.TextBox
    Friend WithEvents txbxAngleb As System.Windows.Forms.TextBox
    Friend WithEvents txbxKpro1 As System.Windows.Forms.TextBox
    Friend WithEvents txbxKpro2 As System.Windows.Forms.TextBox
    Friend WithEvents txbxKint1 As System.Windows.Forms.TextBox
    Friend WithEvents txbxKint2 As System.Windows.Forms.TextBox
    Friend WithEvents txbxKdrva As System.Windows.Forms.TextBox
    Friend WithEvents txbxKdrvb As System.Windows.Forms.TextBox
    Friend WithEvents mnu_AbsolutePosition As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnStowArm As System.Windows.Forms.Button
    Friend WithEvents TxbxTime As System.Windows.Forms.TextBox
    Friend WithEvents lbltime As System.Windows.Forms.Label

End Class
