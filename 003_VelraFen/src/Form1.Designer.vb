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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TimerRow = New System.Windows.Forms.Timer(Me.components)
        Me.pbox_TimeGraph = New System.Windows.Forms.PictureBox
        CType(Me.pbox_TimeGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(10, 12)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(180, 97)
        Me.TextBox1.TabIndex = 3
        '
        'pbox_TimeGraph
        '
        Me.pbox_TimeGraph.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbox_TimeGraph.BackColor = System.Drawing.Color.OldLace
        Me.pbox_TimeGraph.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbox_TimeGraph.Location = New System.Drawing.Point(198, 12)
        Me.pbox_TimeGraph.Name = "pbox_TimeGraph"
        Me.pbox_TimeGraph.Size = New System.Drawing.Size(480, 305)
        Me.pbox_TimeGraph.TabIndex = 4
        Me.pbox_TimeGraph.TabStop = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(684, 322)
        Me.Controls.Add(Me.pbox_TimeGraph)
        Me.Controls.Add(Me.TextBox1)
        Me.Name = "Form1"
        Me.Text = "VelraFen"
        CType(Me.pbox_TimeGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TimerRow As System.Windows.Forms.Timer
    Friend WithEvents pbox_TimeGraph As System.Windows.Forms.PictureBox

End Class
