<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Timer100mS = New System.Windows.Forms.Timer(Me.components)
        Me.pbox_TimeGraph = New System.Windows.Forms.PictureBox
        Me.chk_Run = New System.Windows.Forms.CheckBox
        Me.TimerFast = New System.Windows.Forms.Timer(Me.components)
        Me.tkbar_AutoZero = New EvdaLio.MyTrackBar
        Me.tkbar_Gain = New EvdaLio.MyTrackBar
        Me.tkbar_TickVolume = New EvdaLio.MyTrackBar
        Me.tkbar_TickFrequency = New EvdaLio.MyTrackBar
        CType(Me.pbox_TimeGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(10, 12)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(121, 77)
        Me.TextBox1.TabIndex = 3
        '
        'Timer100mS
        '
        '
        'pbox_TimeGraph
        '
        Me.pbox_TimeGraph.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbox_TimeGraph.BackColor = System.Drawing.Color.OldLace
        Me.pbox_TimeGraph.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbox_TimeGraph.Location = New System.Drawing.Point(139, 12)
        Me.pbox_TimeGraph.Name = "pbox_TimeGraph"
        Me.pbox_TimeGraph.Size = New System.Drawing.Size(480, 305)
        Me.pbox_TimeGraph.TabIndex = 4
        Me.pbox_TimeGraph.TabStop = False
        '
        'chk_Run
        '
        Me.chk_Run.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chk_Run.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_Run.BackColor = System.Drawing.Color.Cornsilk
        Me.chk_Run.FlatAppearance.CheckedBackColor = System.Drawing.Color.GreenYellow
        Me.chk_Run.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_Run.Location = New System.Drawing.Point(17, 283)
        Me.chk_Run.Name = "chk_Run"
        Me.chk_Run.Size = New System.Drawing.Size(106, 24)
        Me.chk_Run.TabIndex = 5
        Me.chk_Run.Text = "RUN"
        Me.chk_Run.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_Run.UseVisualStyleBackColor = False
        '
        'TimerFast
        '
        Me.TimerFast.Interval = 1
        '
        'tkbar_AutoZero
        '
        Me.tkbar_AutoZero.BackColor = System.Drawing.Color.Transparent
        Me.tkbar_AutoZero.BorderRoundRectSize = New System.Drawing.Size(8, 8)
        Me.tkbar_AutoZero.DefaultValue = 30
        Me.tkbar_AutoZero.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tkbar_AutoZero.ForeColor = System.Drawing.Color.Black
        Me.tkbar_AutoZero.LargeChange = CType(1, UInteger)
        Me.tkbar_AutoZero.Location = New System.Drawing.Point(11, 227)
        Me.tkbar_AutoZero.Logaritmicity = 1.0!
        Me.tkbar_AutoZero.Name = "tkbar_AutoZero"
        Me.tkbar_AutoZero.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.tkbar_AutoZero.ShowTextAlways = True
        Me.tkbar_AutoZero.Size = New System.Drawing.Size(121, 34)
        Me.tkbar_AutoZero.SmallChange = CType(1, UInteger)
        Me.tkbar_AutoZero.TabIndex = 19
        Me.tkbar_AutoZero.TabStop = False
        Me.tkbar_AutoZero.Text = "AutoZero"
        Me.tkbar_AutoZero.TextColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.tkbar_AutoZero.ThumbRoundRectSize = New System.Drawing.Size(12, 12)
        Me.tkbar_AutoZero.ThumbSize = 18
        Me.tkbar_AutoZero.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tkbar_AutoZero.Value = 5
        '
        'tkbar_Gain
        '
        Me.tkbar_Gain.BackColor = System.Drawing.Color.Transparent
        Me.tkbar_Gain.BorderRoundRectSize = New System.Drawing.Size(8, 8)
        Me.tkbar_Gain.DefaultValue = 10
        Me.tkbar_Gain.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tkbar_Gain.ForeColor = System.Drawing.Color.Black
        Me.tkbar_Gain.LargeChange = CType(1, UInteger)
        Me.tkbar_Gain.Location = New System.Drawing.Point(9, 187)
        Me.tkbar_Gain.Logaritmicity = 1.0!
        Me.tkbar_Gain.Minimum = 1
        Me.tkbar_Gain.Name = "tkbar_Gain"
        Me.tkbar_Gain.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.tkbar_Gain.ShowTextAlways = True
        Me.tkbar_Gain.Size = New System.Drawing.Size(121, 34)
        Me.tkbar_Gain.SmallChange = CType(1, UInteger)
        Me.tkbar_Gain.TabIndex = 18
        Me.tkbar_Gain.TabStop = False
        Me.tkbar_Gain.Text = "Gain"
        Me.tkbar_Gain.TextColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.tkbar_Gain.ThumbRoundRectSize = New System.Drawing.Size(12, 12)
        Me.tkbar_Gain.ThumbSize = 18
        Me.tkbar_Gain.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tkbar_Gain.Value = 10
        '
        'tkbar_TickVolume
        '
        Me.tkbar_TickVolume.BackColor = System.Drawing.Color.Transparent
        Me.tkbar_TickVolume.BorderRoundRectSize = New System.Drawing.Size(8, 8)
        Me.tkbar_TickVolume.DefaultValue = 30
        Me.tkbar_TickVolume.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tkbar_TickVolume.ForeColor = System.Drawing.Color.Black
        Me.tkbar_TickVolume.LargeChange = CType(1, UInteger)
        Me.tkbar_TickVolume.Location = New System.Drawing.Point(10, 97)
        Me.tkbar_TickVolume.Logaritmicity = 1.0!
        Me.tkbar_TickVolume.Name = "tkbar_TickVolume"
        Me.tkbar_TickVolume.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.tkbar_TickVolume.ShowTextAlways = True
        Me.tkbar_TickVolume.Size = New System.Drawing.Size(121, 34)
        Me.tkbar_TickVolume.SmallChange = CType(1, UInteger)
        Me.tkbar_TickVolume.TabIndex = 16
        Me.tkbar_TickVolume.TabStop = False
        Me.tkbar_TickVolume.Text = "Volume"
        Me.tkbar_TickVolume.TextColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.tkbar_TickVolume.ThumbRoundRectSize = New System.Drawing.Size(12, 12)
        Me.tkbar_TickVolume.ThumbSize = 18
        Me.tkbar_TickVolume.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tkbar_TickVolume.Value = 5
        '
        'tkbar_TickFrequency
        '
        Me.tkbar_TickFrequency.BackColor = System.Drawing.Color.Transparent
        Me.tkbar_TickFrequency.BorderRoundRectSize = New System.Drawing.Size(8, 8)
        Me.tkbar_TickFrequency.DefaultValue = 30
        Me.tkbar_TickFrequency.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tkbar_TickFrequency.ForeColor = System.Drawing.Color.Black
        Me.tkbar_TickFrequency.LargeChange = CType(1, UInteger)
        Me.tkbar_TickFrequency.Location = New System.Drawing.Point(10, 137)
        Me.tkbar_TickFrequency.Logaritmicity = 1.0!
        Me.tkbar_TickFrequency.Minimum = 1
        Me.tkbar_TickFrequency.Name = "tkbar_TickFrequency"
        Me.tkbar_TickFrequency.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.tkbar_TickFrequency.ShowTextAlways = True
        Me.tkbar_TickFrequency.Size = New System.Drawing.Size(121, 34)
        Me.tkbar_TickFrequency.SmallChange = CType(1, UInteger)
        Me.tkbar_TickFrequency.TabIndex = 17
        Me.tkbar_TickFrequency.TabStop = False
        Me.tkbar_TickFrequency.Text = "Freq."
        Me.tkbar_TickFrequency.TextColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.tkbar_TickFrequency.ThumbRoundRectSize = New System.Drawing.Size(12, 12)
        Me.tkbar_TickFrequency.ThumbSize = 18
        Me.tkbar_TickFrequency.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tkbar_TickFrequency.Value = 5
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(625, 322)
        Me.Controls.Add(Me.tkbar_AutoZero)
        Me.Controls.Add(Me.tkbar_Gain)
        Me.Controls.Add(Me.tkbar_TickVolume)
        Me.Controls.Add(Me.tkbar_TickFrequency)
        Me.Controls.Add(Me.chk_Run)
        Me.Controls.Add(Me.pbox_TimeGraph)
        Me.Controls.Add(Me.TextBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(500, 360)
        Me.Name = "Form1"
        Me.Opacity = 0
        Me.Text = "Form1"
        CType(Me.pbox_TimeGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Timer100mS As System.Windows.Forms.Timer
    Friend WithEvents pbox_TimeGraph As System.Windows.Forms.PictureBox
    Friend WithEvents chk_Run As System.Windows.Forms.CheckBox
    Friend WithEvents TimerFast As System.Windows.Forms.Timer
    Friend WithEvents tkbar_TickVolume As EvdaLio.MyTrackBar
    Friend WithEvents tkbar_TickFrequency As EvdaLio.MyTrackBar
    Friend WithEvents tkbar_Gain As EvdaLio.MyTrackBar
    Friend WithEvents tkbar_AutoZero As EvdaLio.MyTrackBar

End Class
