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
        Me.Timer100mS = New System.Windows.Forms.Timer(Me.components)
        Me.pbox_TimeGraph = New System.Windows.Forms.PictureBox
        Me.chk_StartTest = New System.Windows.Forms.CheckBox
        Me.TimerFast = New System.Windows.Forms.Timer(Me.components)
        Me.chk_Settings = New System.Windows.Forms.CheckBox
        Me.txt_Voltage = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txt_Current = New System.Windows.Forms.TextBox
        Me.txt_Power = New System.Windows.Forms.TextBox
        Me.txt_CapacityAh = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txt_CapacityWh = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.gbox_InputValues = New System.Windows.Forms.GroupBox
        Me.gbox_Capacity = New System.Windows.Forms.GroupBox
        Me.txt_TestTime = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.gbox_Controls = New System.Windows.Forms.GroupBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txt_TestName = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.chk_LoadLog = New System.Windows.Forms.CheckBox
        Me.chk_OpenLogFolder = New System.Windows.Forms.CheckBox
        Me.gbox_ESR = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txt_ESR = New System.Windows.Forms.TextBox
        Me.chk_TestESR = New System.Windows.Forms.CheckBox
        Me.gbox_StopCondition = New System.Windows.Forms.GroupBox
        Me.txt_MinVoltage = New VeltaRia.MyTextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.gbox_BatteryLoad = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.cmb_LoadType = New System.Windows.Forms.ComboBox
        Me.txt_LoadResistor = New VeltaRia.MyTextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txt_LoadPower = New VeltaRia.MyTextBox
        Me.txt_LoadVoltage = New VeltaRia.MyTextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.txt_LoadCurrent = New VeltaRia.MyTextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.gbox_InputOutput = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.txt_SlotCommutations = New VeltaRia.MyTextBox
        Me.cmb_BatteryType = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.txt_SlotCurrentOut = New VeltaRia.MyTextBox
        Me.txt_SlotCurrentIn = New VeltaRia.MyTextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.txt_SlotVoltageIn = New VeltaRia.MyTextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txt_CalibVoltageIn = New VeltaRia.MyTextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txt_CalibCurrentIn = New VeltaRia.MyTextBox
        Me.gbox_Log = New System.Windows.Forms.GroupBox
        Me.txt_LogRepTime = New VeltaRia.MyTextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        CType(Me.pbox_TimeGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbox_InputValues.SuspendLayout()
        Me.gbox_Capacity.SuspendLayout()
        Me.gbox_Controls.SuspendLayout()
        Me.gbox_ESR.SuspendLayout()
        Me.gbox_StopCondition.SuspendLayout()
        Me.gbox_BatteryLoad.SuspendLayout()
        Me.gbox_InputOutput.SuspendLayout()
        Me.gbox_Log.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbox_TimeGraph
        '
        Me.pbox_TimeGraph.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbox_TimeGraph.BackColor = System.Drawing.Color.OldLace
        Me.pbox_TimeGraph.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbox_TimeGraph.Location = New System.Drawing.Point(191, 10)
        Me.pbox_TimeGraph.Name = "pbox_TimeGraph"
        Me.pbox_TimeGraph.Size = New System.Drawing.Size(169, 413)
        Me.pbox_TimeGraph.TabIndex = 4
        Me.pbox_TimeGraph.TabStop = False
        '
        'chk_StartTest
        '
        Me.chk_StartTest.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_StartTest.BackColor = System.Drawing.Color.Cornsilk
        Me.chk_StartTest.FlatAppearance.CheckedBackColor = System.Drawing.Color.GreenYellow
        Me.chk_StartTest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_StartTest.Font = New System.Drawing.Font("Tahoma", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_StartTest.ForeColor = System.Drawing.Color.Black
        Me.chk_StartTest.Location = New System.Drawing.Point(11, 49)
        Me.chk_StartTest.Name = "chk_StartTest"
        Me.chk_StartTest.Size = New System.Drawing.Size(154, 37)
        Me.chk_StartTest.TabIndex = 5
        Me.chk_StartTest.Text = "START TEST"
        Me.chk_StartTest.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_StartTest.UseVisualStyleBackColor = False
        '
        'TimerFast
        '
        Me.TimerFast.Interval = 1
        '
        'chk_Settings
        '
        Me.chk_Settings.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_Settings.BackColor = System.Drawing.Color.FloralWhite
        Me.chk_Settings.FlatAppearance.CheckedBackColor = System.Drawing.Color.GreenYellow
        Me.chk_Settings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_Settings.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Settings.ForeColor = System.Drawing.Color.Black
        Me.chk_Settings.Location = New System.Drawing.Point(11, 93)
        Me.chk_Settings.Name = "chk_Settings"
        Me.chk_Settings.Size = New System.Drawing.Size(154, 28)
        Me.chk_Settings.TabIndex = 200
        Me.chk_Settings.Text = "OPEN SETTINGS PANEL"
        Me.chk_Settings.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_Settings.UseVisualStyleBackColor = False
        '
        'txt_Voltage
        '
        Me.txt_Voltage.BackColor = System.Drawing.Color.White
        Me.txt_Voltage.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.txt_Voltage.ForeColor = System.Drawing.Color.Black
        Me.txt_Voltage.Location = New System.Drawing.Point(90, 21)
        Me.txt_Voltage.Multiline = True
        Me.txt_Voltage.Name = "txt_Voltage"
        Me.txt_Voltage.ReadOnly = True
        Me.txt_Voltage.Size = New System.Drawing.Size(75, 25)
        Me.txt_Voltage.TabIndex = 201
        Me.txt_Voltage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(7, 86)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(75, 17)
        Me.Label7.TabIndex = 223
        Me.Label7.Text = "Power (W)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(7, 23)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(75, 17)
        Me.Label9.TabIndex = 221
        Me.Label9.Text = "Voltage (V)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(7, 55)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(75, 17)
        Me.Label8.TabIndex = 222
        Me.Label8.Text = "Current (A)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Current
        '
        Me.txt_Current.BackColor = System.Drawing.Color.White
        Me.txt_Current.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.txt_Current.ForeColor = System.Drawing.Color.Black
        Me.txt_Current.Location = New System.Drawing.Point(90, 52)
        Me.txt_Current.Multiline = True
        Me.txt_Current.Name = "txt_Current"
        Me.txt_Current.ReadOnly = True
        Me.txt_Current.Size = New System.Drawing.Size(75, 25)
        Me.txt_Current.TabIndex = 224
        Me.txt_Current.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Power
        '
        Me.txt_Power.BackColor = System.Drawing.Color.White
        Me.txt_Power.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.txt_Power.ForeColor = System.Drawing.Color.Black
        Me.txt_Power.Location = New System.Drawing.Point(90, 83)
        Me.txt_Power.Multiline = True
        Me.txt_Power.Name = "txt_Power"
        Me.txt_Power.ReadOnly = True
        Me.txt_Power.Size = New System.Drawing.Size(75, 25)
        Me.txt_Power.TabIndex = 225
        Me.txt_Power.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_CapacityAh
        '
        Me.txt_CapacityAh.BackColor = System.Drawing.Color.White
        Me.txt_CapacityAh.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.txt_CapacityAh.ForeColor = System.Drawing.Color.Black
        Me.txt_CapacityAh.Location = New System.Drawing.Point(91, 18)
        Me.txt_CapacityAh.Multiline = True
        Me.txt_CapacityAh.Name = "txt_CapacityAh"
        Me.txt_CapacityAh.ReadOnly = True
        Me.txt_CapacityAh.Size = New System.Drawing.Size(75, 25)
        Me.txt_CapacityAh.TabIndex = 230
        Me.txt_CapacityAh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(7, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 17)
        Me.Label2.TabIndex = 229
        Me.Label2.Text = "Current (Ah)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_CapacityWh
        '
        Me.txt_CapacityWh.BackColor = System.Drawing.Color.White
        Me.txt_CapacityWh.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.txt_CapacityWh.ForeColor = System.Drawing.Color.Black
        Me.txt_CapacityWh.Location = New System.Drawing.Point(91, 49)
        Me.txt_CapacityWh.Multiline = True
        Me.txt_CapacityWh.Name = "txt_CapacityWh"
        Me.txt_CapacityWh.ReadOnly = True
        Me.txt_CapacityWh.Size = New System.Drawing.Size(75, 25)
        Me.txt_CapacityWh.TabIndex = 232
        Me.txt_CapacityWh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(4, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 17)
        Me.Label3.TabIndex = 231
        Me.Label3.Text = "Power (Wh)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbox_InputValues
        '
        Me.gbox_InputValues.BackColor = System.Drawing.Color.MintCream
        Me.gbox_InputValues.Controls.Add(Me.txt_Voltage)
        Me.gbox_InputValues.Controls.Add(Me.Label8)
        Me.gbox_InputValues.Controls.Add(Me.Label9)
        Me.gbox_InputValues.Controls.Add(Me.Label7)
        Me.gbox_InputValues.Controls.Add(Me.txt_Current)
        Me.gbox_InputValues.Controls.Add(Me.txt_Power)
        Me.gbox_InputValues.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbox_InputValues.ForeColor = System.Drawing.Color.DarkBlue
        Me.gbox_InputValues.Location = New System.Drawing.Point(9, 7)
        Me.gbox_InputValues.Name = "gbox_InputValues"
        Me.gbox_InputValues.Size = New System.Drawing.Size(173, 120)
        Me.gbox_InputValues.TabIndex = 233
        Me.gbox_InputValues.TabStop = False
        Me.gbox_InputValues.Text = "INPUT VALUES"
        '
        'gbox_Capacity
        '
        Me.gbox_Capacity.BackColor = System.Drawing.Color.OldLace
        Me.gbox_Capacity.Controls.Add(Me.txt_TestTime)
        Me.gbox_Capacity.Controls.Add(Me.Label4)
        Me.gbox_Capacity.Controls.Add(Me.Label2)
        Me.gbox_Capacity.Controls.Add(Me.txt_CapacityAh)
        Me.gbox_Capacity.Controls.Add(Me.txt_CapacityWh)
        Me.gbox_Capacity.Controls.Add(Me.Label3)
        Me.gbox_Capacity.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbox_Capacity.ForeColor = System.Drawing.Color.DarkBlue
        Me.gbox_Capacity.Location = New System.Drawing.Point(9, 136)
        Me.gbox_Capacity.Name = "gbox_Capacity"
        Me.gbox_Capacity.Size = New System.Drawing.Size(173, 116)
        Me.gbox_Capacity.TabIndex = 234
        Me.gbox_Capacity.TabStop = False
        Me.gbox_Capacity.Text = "BATTERY CAPACITY"
        '
        'txt_TestTime
        '
        Me.txt_TestTime.BackColor = System.Drawing.Color.White
        Me.txt_TestTime.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.txt_TestTime.ForeColor = System.Drawing.Color.Black
        Me.txt_TestTime.Location = New System.Drawing.Point(91, 80)
        Me.txt_TestTime.Multiline = True
        Me.txt_TestTime.Name = "txt_TestTime"
        Me.txt_TestTime.ReadOnly = True
        Me.txt_TestTime.Size = New System.Drawing.Size(75, 25)
        Me.txt_TestTime.TabIndex = 234
        Me.txt_TestTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(4, 84)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 17)
        Me.Label4.TabIndex = 233
        Me.Label4.Text = "Time (m:s)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbox_Controls
        '
        Me.gbox_Controls.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gbox_Controls.Controls.Add(Me.Label15)
        Me.gbox_Controls.Controls.Add(Me.txt_TestName)
        Me.gbox_Controls.Controls.Add(Me.Label23)
        Me.gbox_Controls.Controls.Add(Me.chk_LoadLog)
        Me.gbox_Controls.Controls.Add(Me.chk_StartTest)
        Me.gbox_Controls.Controls.Add(Me.chk_Settings)
        Me.gbox_Controls.Controls.Add(Me.chk_OpenLogFolder)
        Me.gbox_Controls.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbox_Controls.ForeColor = System.Drawing.Color.DarkBlue
        Me.gbox_Controls.Location = New System.Drawing.Point(9, 259)
        Me.gbox_Controls.Name = "gbox_Controls"
        Me.gbox_Controls.Size = New System.Drawing.Size(173, 164)
        Me.gbox_Controls.TabIndex = 235
        Me.gbox_Controls.TabStop = False
        Me.gbox_Controls.Text = "CONTROLS"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(11, 131)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(39, 21)
        Me.Label15.TabIndex = 236
        Me.Label15.Text = "Open"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_TestName
        '
        Me.txt_TestName.BackColor = System.Drawing.Color.White
        Me.txt_TestName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_TestName.ForeColor = System.Drawing.Color.Black
        Me.txt_TestName.Location = New System.Drawing.Point(80, 20)
        Me.txt_TestName.Name = "txt_TestName"
        Me.txt_TestName.Size = New System.Drawing.Size(85, 23)
        Me.txt_TestName.TabIndex = 202
        Me.txt_TestName.Text = "Battery1"
        Me.txt_TestName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(10, 23)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(70, 17)
        Me.Label23.TabIndex = 230
        Me.Label23.Text = "Test name"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chk_LoadLog
        '
        Me.chk_LoadLog.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_LoadLog.BackColor = System.Drawing.Color.FloralWhite
        Me.chk_LoadLog.FlatAppearance.CheckedBackColor = System.Drawing.Color.GreenYellow
        Me.chk_LoadLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_LoadLog.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_LoadLog.ForeColor = System.Drawing.Color.Black
        Me.chk_LoadLog.Location = New System.Drawing.Point(52, 127)
        Me.chk_LoadLog.Name = "chk_LoadLog"
        Me.chk_LoadLog.Size = New System.Drawing.Size(42, 28)
        Me.chk_LoadLog.TabIndex = 235
        Me.chk_LoadLog.Text = "LOG"
        Me.chk_LoadLog.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_LoadLog.UseVisualStyleBackColor = False
        '
        'chk_OpenLogFolder
        '
        Me.chk_OpenLogFolder.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_OpenLogFolder.BackColor = System.Drawing.Color.FloralWhite
        Me.chk_OpenLogFolder.FlatAppearance.CheckedBackColor = System.Drawing.Color.GreenYellow
        Me.chk_OpenLogFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_OpenLogFolder.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_OpenLogFolder.ForeColor = System.Drawing.Color.Black
        Me.chk_OpenLogFolder.Location = New System.Drawing.Point(101, 127)
        Me.chk_OpenLogFolder.Name = "chk_OpenLogFolder"
        Me.chk_OpenLogFolder.Size = New System.Drawing.Size(64, 28)
        Me.chk_OpenLogFolder.TabIndex = 231
        Me.chk_OpenLogFolder.Text = "FOLDER"
        Me.chk_OpenLogFolder.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_OpenLogFolder.UseVisualStyleBackColor = False
        '
        'gbox_ESR
        '
        Me.gbox_ESR.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbox_ESR.BackColor = System.Drawing.Color.Cornsilk
        Me.gbox_ESR.Controls.Add(Me.Label1)
        Me.gbox_ESR.Controls.Add(Me.txt_ESR)
        Me.gbox_ESR.Controls.Add(Me.chk_TestESR)
        Me.gbox_ESR.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbox_ESR.ForeColor = System.Drawing.Color.DarkBlue
        Me.gbox_ESR.Location = New System.Drawing.Point(369, 289)
        Me.gbox_ESR.Name = "gbox_ESR"
        Me.gbox_ESR.Size = New System.Drawing.Size(325, 57)
        Me.gbox_ESR.TabIndex = 239
        Me.gbox_ESR.TabStop = False
        Me.gbox_ESR.Text = "INTERNAL RESISTANCE TEST ( ESR )"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(17, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 17)
        Me.Label1.TabIndex = 236
        Me.Label1.Text = "ESR (ohm)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_ESR
        '
        Me.txt_ESR.BackColor = System.Drawing.Color.White
        Me.txt_ESR.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.txt_ESR.ForeColor = System.Drawing.Color.Black
        Me.txt_ESR.Location = New System.Drawing.Point(94, 22)
        Me.txt_ESR.Multiline = True
        Me.txt_ESR.Name = "txt_ESR"
        Me.txt_ESR.ReadOnly = True
        Me.txt_ESR.Size = New System.Drawing.Size(62, 25)
        Me.txt_ESR.TabIndex = 235
        Me.txt_ESR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chk_TestESR
        '
        Me.chk_TestESR.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_TestESR.BackColor = System.Drawing.Color.FloralWhite
        Me.chk_TestESR.Enabled = False
        Me.chk_TestESR.FlatAppearance.CheckedBackColor = System.Drawing.Color.GreenYellow
        Me.chk_TestESR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_TestESR.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_TestESR.ForeColor = System.Drawing.Color.Black
        Me.chk_TestESR.Location = New System.Drawing.Point(171, 22)
        Me.chk_TestESR.Name = "chk_TestESR"
        Me.chk_TestESR.Size = New System.Drawing.Size(140, 24)
        Me.chk_TestESR.TabIndex = 229
        Me.chk_TestESR.Text = "TEST ESR NOW"
        Me.chk_TestESR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_TestESR.UseVisualStyleBackColor = False
        '
        'gbox_StopCondition
        '
        Me.gbox_StopCondition.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbox_StopCondition.BackColor = System.Drawing.Color.Cornsilk
        Me.gbox_StopCondition.Controls.Add(Me.txt_MinVoltage)
        Me.gbox_StopCondition.Controls.Add(Me.Label24)
        Me.gbox_StopCondition.Controls.Add(Me.Label11)
        Me.gbox_StopCondition.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbox_StopCondition.ForeColor = System.Drawing.Color.DarkBlue
        Me.gbox_StopCondition.Location = New System.Drawing.Point(511, 354)
        Me.gbox_StopCondition.Name = "gbox_StopCondition"
        Me.gbox_StopCondition.Size = New System.Drawing.Size(183, 69)
        Me.gbox_StopCondition.TabIndex = 241
        Me.gbox_StopCondition.TabStop = False
        Me.gbox_StopCondition.Text = "STOP CONDITION"
        '
        'txt_MinVoltage
        '
        Me.txt_MinVoltage.ArrowsIncrement = 0.01
        Me.txt_MinVoltage.BackColor = System.Drawing.Color.MintCream
        Me.txt_MinVoltage.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_MinVoltage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_MinVoltage.Decimals = 2
        Me.txt_MinVoltage.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_MinVoltage.ForeColor = System.Drawing.Color.Black
        Me.txt_MinVoltage.Increment = 0.002
        Me.txt_MinVoltage.Location = New System.Drawing.Point(88, 38)
        Me.txt_MinVoltage.MaxValue = 99
        Me.txt_MinVoltage.MinValue = 0.5
        Me.txt_MinVoltage.Multiline = True
        Me.txt_MinVoltage.Name = "txt_MinVoltage"
        Me.txt_MinVoltage.NumericValue = 2.5
        Me.txt_MinVoltage.NumericValueInteger = 2
        Me.txt_MinVoltage.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_MinVoltage.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_MinVoltage.RoundingStep = 0
        Me.txt_MinVoltage.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_MinVoltage.Size = New System.Drawing.Size(53, 20)
        Me.txt_MinVoltage.SuppressZeros = True
        Me.txt_MinVoltage.TabIndex = 225
        Me.txt_MinVoltage.Text = "2.5"
        Me.txt_MinVoltage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(51, 39)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(33, 17)
        Me.Label24.TabIndex = 234
        Me.Label24.Text = "(V)"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(13, 18)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(157, 17)
        Me.Label11.TabIndex = 226
        Me.Label11.Text = "Battery minumum voltage"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbox_BatteryLoad
        '
        Me.gbox_BatteryLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbox_BatteryLoad.BackColor = System.Drawing.Color.Cornsilk
        Me.gbox_BatteryLoad.Controls.Add(Me.Label10)
        Me.gbox_BatteryLoad.Controls.Add(Me.cmb_LoadType)
        Me.gbox_BatteryLoad.Controls.Add(Me.txt_LoadResistor)
        Me.gbox_BatteryLoad.Controls.Add(Me.Label6)
        Me.gbox_BatteryLoad.Controls.Add(Me.txt_LoadPower)
        Me.gbox_BatteryLoad.Controls.Add(Me.txt_LoadVoltage)
        Me.gbox_BatteryLoad.Controls.Add(Me.Label5)
        Me.gbox_BatteryLoad.Controls.Add(Me.Label16)
        Me.gbox_BatteryLoad.Controls.Add(Me.txt_LoadCurrent)
        Me.gbox_BatteryLoad.Controls.Add(Me.Label17)
        Me.gbox_BatteryLoad.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbox_BatteryLoad.ForeColor = System.Drawing.Color.DarkBlue
        Me.gbox_BatteryLoad.Location = New System.Drawing.Point(369, 168)
        Me.gbox_BatteryLoad.Name = "gbox_BatteryLoad"
        Me.gbox_BatteryLoad.Size = New System.Drawing.Size(325, 113)
        Me.gbox_BatteryLoad.TabIndex = 237
        Me.gbox_BatteryLoad.TabStop = False
        Me.gbox_BatteryLoad.Text = "BATTERY LOAD"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(78, 26)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(65, 16)
        Me.Label10.TabIndex = 224
        Me.Label10.Text = "Load type"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_LoadType
        '
        Me.cmb_LoadType.BackColor = System.Drawing.Color.White
        Me.cmb_LoadType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_LoadType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_LoadType.ForeColor = System.Drawing.Color.Black
        Me.cmb_LoadType.FormattingEnabled = True
        Me.cmb_LoadType.Items.AddRange(New Object() {"Constant current", "Constant power", "Fixed resistor"})
        Me.cmb_LoadType.Location = New System.Drawing.Point(151, 22)
        Me.cmb_LoadType.Name = "cmb_LoadType"
        Me.cmb_LoadType.Size = New System.Drawing.Size(129, 24)
        Me.cmb_LoadType.TabIndex = 223
        '
        'txt_LoadResistor
        '
        Me.txt_LoadResistor.ArrowsIncrement = 0.01
        Me.txt_LoadResistor.BackColor = System.Drawing.Color.MintCream
        Me.txt_LoadResistor.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_LoadResistor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_LoadResistor.Decimals = 2
        Me.txt_LoadResistor.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_LoadResistor.ForeColor = System.Drawing.Color.Black
        Me.txt_LoadResistor.Increment = 0.002
        Me.txt_LoadResistor.Location = New System.Drawing.Point(248, 81)
        Me.txt_LoadResistor.MaxValue = 999
        Me.txt_LoadResistor.MinValue = 0
        Me.txt_LoadResistor.Multiline = True
        Me.txt_LoadResistor.Name = "txt_LoadResistor"
        Me.txt_LoadResistor.NumericValue = 7.4
        Me.txt_LoadResistor.NumericValueInteger = 7
        Me.txt_LoadResistor.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_LoadResistor.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_LoadResistor.RoundingStep = 0
        Me.txt_LoadResistor.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_LoadResistor.Size = New System.Drawing.Size(62, 20)
        Me.txt_LoadResistor.SuppressZeros = True
        Me.txt_LoadResistor.TabIndex = 221
        Me.txt_LoadResistor.Text = "7.40"
        Me.txt_LoadResistor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(170, 83)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 17)
        Me.Label6.TabIndex = 222
        Me.Label6.Text = "Res. (ohm)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_LoadPower
        '
        Me.txt_LoadPower.ArrowsIncrement = 0.01
        Me.txt_LoadPower.BackColor = System.Drawing.Color.MintCream
        Me.txt_LoadPower.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_LoadPower.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_LoadPower.Decimals = 2
        Me.txt_LoadPower.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_LoadPower.ForeColor = System.Drawing.Color.Black
        Me.txt_LoadPower.Increment = 0.002
        Me.txt_LoadPower.Location = New System.Drawing.Point(248, 57)
        Me.txt_LoadPower.MaxValue = 99
        Me.txt_LoadPower.MinValue = 0
        Me.txt_LoadPower.Multiline = True
        Me.txt_LoadPower.Name = "txt_LoadPower"
        Me.txt_LoadPower.NumericValue = 1.85
        Me.txt_LoadPower.NumericValueInteger = 2
        Me.txt_LoadPower.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_LoadPower.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_LoadPower.RoundingStep = 0
        Me.txt_LoadPower.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_LoadPower.Size = New System.Drawing.Size(62, 20)
        Me.txt_LoadPower.SuppressZeros = True
        Me.txt_LoadPower.TabIndex = 219
        Me.txt_LoadPower.Text = "1.85"
        Me.txt_LoadPower.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_LoadVoltage
        '
        Me.txt_LoadVoltage.ArrowsIncrement = 0.01
        Me.txt_LoadVoltage.BackColor = System.Drawing.Color.MintCream
        Me.txt_LoadVoltage.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_LoadVoltage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_LoadVoltage.Decimals = 2
        Me.txt_LoadVoltage.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_LoadVoltage.ForeColor = System.Drawing.Color.Black
        Me.txt_LoadVoltage.Increment = 0.002
        Me.txt_LoadVoltage.Location = New System.Drawing.Point(91, 57)
        Me.txt_LoadVoltage.MaxValue = 99
        Me.txt_LoadVoltage.MinValue = 0
        Me.txt_LoadVoltage.Multiline = True
        Me.txt_LoadVoltage.Name = "txt_LoadVoltage"
        Me.txt_LoadVoltage.NumericValue = 3.7
        Me.txt_LoadVoltage.NumericValueInteger = 4
        Me.txt_LoadVoltage.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_LoadVoltage.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_LoadVoltage.RoundingStep = 0
        Me.txt_LoadVoltage.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_LoadVoltage.Size = New System.Drawing.Size(62, 20)
        Me.txt_LoadVoltage.SuppressZeros = True
        Me.txt_LoadVoltage.TabIndex = 215
        Me.txt_LoadVoltage.Text = "3.70"
        Me.txt_LoadVoltage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(170, 59)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 17)
        Me.Label5.TabIndex = 220
        Me.Label5.Text = "Power (W)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(13, 59)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(75, 17)
        Me.Label16.TabIndex = 216
        Me.Label16.Text = "Voltage (V)"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_LoadCurrent
        '
        Me.txt_LoadCurrent.ArrowsIncrement = 0.01
        Me.txt_LoadCurrent.BackColor = System.Drawing.Color.MintCream
        Me.txt_LoadCurrent.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_LoadCurrent.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_LoadCurrent.Decimals = 2
        Me.txt_LoadCurrent.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_LoadCurrent.ForeColor = System.Drawing.Color.Black
        Me.txt_LoadCurrent.Increment = 0.002
        Me.txt_LoadCurrent.Location = New System.Drawing.Point(91, 81)
        Me.txt_LoadCurrent.MaxValue = 9
        Me.txt_LoadCurrent.MinValue = 0
        Me.txt_LoadCurrent.Multiline = True
        Me.txt_LoadCurrent.Name = "txt_LoadCurrent"
        Me.txt_LoadCurrent.NumericValue = 0.5
        Me.txt_LoadCurrent.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_LoadCurrent.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_LoadCurrent.RoundingStep = 0
        Me.txt_LoadCurrent.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_LoadCurrent.Size = New System.Drawing.Size(62, 20)
        Me.txt_LoadCurrent.SuppressZeros = True
        Me.txt_LoadCurrent.TabIndex = 217
        Me.txt_LoadCurrent.Text = "0.50"
        Me.txt_LoadCurrent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(13, 83)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(75, 17)
        Me.Label17.TabIndex = 218
        Me.Label17.Text = "Current (A)"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbox_InputOutput
        '
        Me.gbox_InputOutput.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbox_InputOutput.BackColor = System.Drawing.Color.Cornsilk
        Me.gbox_InputOutput.Controls.Add(Me.Label14)
        Me.gbox_InputOutput.Controls.Add(Me.Label13)
        Me.gbox_InputOutput.Controls.Add(Me.txt_SlotCommutations)
        Me.gbox_InputOutput.Controls.Add(Me.cmb_BatteryType)
        Me.gbox_InputOutput.Controls.Add(Me.Label12)
        Me.gbox_InputOutput.Controls.Add(Me.Label18)
        Me.gbox_InputOutput.Controls.Add(Me.txt_SlotCurrentOut)
        Me.gbox_InputOutput.Controls.Add(Me.txt_SlotCurrentIn)
        Me.gbox_InputOutput.Controls.Add(Me.Label19)
        Me.gbox_InputOutput.Controls.Add(Me.Label20)
        Me.gbox_InputOutput.Controls.Add(Me.txt_SlotVoltageIn)
        Me.gbox_InputOutput.Controls.Add(Me.Label21)
        Me.gbox_InputOutput.Controls.Add(Me.txt_CalibVoltageIn)
        Me.gbox_InputOutput.Controls.Add(Me.Label22)
        Me.gbox_InputOutput.Controls.Add(Me.txt_CalibCurrentIn)
        Me.gbox_InputOutput.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbox_InputOutput.ForeColor = System.Drawing.Color.DarkBlue
        Me.gbox_InputOutput.Location = New System.Drawing.Point(369, 7)
        Me.gbox_InputOutput.Name = "gbox_InputOutput"
        Me.gbox_InputOutput.Size = New System.Drawing.Size(325, 154)
        Me.gbox_InputOutput.TabIndex = 236
        Me.gbox_InputOutput.TabStop = False
        Me.gbox_InputOutput.Text = "INPUT OUTPUT OPTIONS"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(240, 101)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(61, 17)
        Me.Label14.TabIndex = 227
        Me.Label14.Text = "first slot"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(223, 87)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(91, 17)
        Me.Label13.TabIndex = 226
        Me.Label13.Text = "Commutations"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txt_SlotCommutations
        '
        Me.txt_SlotCommutations.ArrowsIncrement = 1
        Me.txt_SlotCommutations.BackColor = System.Drawing.Color.MintCream
        Me.txt_SlotCommutations.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_SlotCommutations.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_SlotCommutations.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_SlotCommutations.ForeColor = System.Drawing.Color.Black
        Me.txt_SlotCommutations.Increment = 0.2
        Me.txt_SlotCommutations.Location = New System.Drawing.Point(242, 120)
        Me.txt_SlotCommutations.MaxValue = 999
        Me.txt_SlotCommutations.MinValue = -1
        Me.txt_SlotCommutations.Multiline = True
        Me.txt_SlotCommutations.Name = "txt_SlotCommutations"
        Me.txt_SlotCommutations.NumericValue = 7
        Me.txt_SlotCommutations.NumericValueInteger = 7
        Me.txt_SlotCommutations.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_SlotCommutations.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_SlotCommutations.RoundingStep = 0
        Me.txt_SlotCommutations.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_SlotCommutations.Size = New System.Drawing.Size(58, 20)
        Me.txt_SlotCommutations.SuppressZeros = True
        Me.txt_SlotCommutations.TabIndex = 225
        Me.txt_SlotCommutations.Text = "7"
        Me.txt_SlotCommutations.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmb_BatteryType
        '
        Me.cmb_BatteryType.BackColor = System.Drawing.Color.White
        Me.cmb_BatteryType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_BatteryType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_BatteryType.ForeColor = System.Drawing.Color.Black
        Me.cmb_BatteryType.FormattingEnabled = True
        Me.cmb_BatteryType.Items.AddRange(New Object() {"12V (R4=2.7k)", "  6V (R4=6.8k)", "3.7V (R4=22k)", "1.5V (no R4)"})
        Me.cmb_BatteryType.Location = New System.Drawing.Point(104, 117)
        Me.cmb_BatteryType.Name = "cmb_BatteryType"
        Me.cmb_BatteryType.Size = New System.Drawing.Size(115, 24)
        Me.cmb_BatteryType.TabIndex = 224
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(15, 120)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(83, 17)
        Me.Label12.TabIndex = 215
        Me.Label12.Text = "Battery Type"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(227, 15)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(77, 17)
        Me.Label18.TabIndex = 211
        Me.Label18.Text = "Calibrations"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txt_SlotCurrentOut
        '
        Me.txt_SlotCurrentOut.ArrowsIncrement = 1
        Me.txt_SlotCurrentOut.BackColor = System.Drawing.Color.MintCream
        Me.txt_SlotCurrentOut.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_SlotCurrentOut.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_SlotCurrentOut.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_SlotCurrentOut.ForeColor = System.Drawing.Color.Black
        Me.txt_SlotCurrentOut.Increment = 0.2
        Me.txt_SlotCurrentOut.Location = New System.Drawing.Point(159, 87)
        Me.txt_SlotCurrentOut.MaxValue = 999
        Me.txt_SlotCurrentOut.MinValue = 1
        Me.txt_SlotCurrentOut.Multiline = True
        Me.txt_SlotCurrentOut.Name = "txt_SlotCurrentOut"
        Me.txt_SlotCurrentOut.NumericValue = 2
        Me.txt_SlotCurrentOut.NumericValueInteger = 2
        Me.txt_SlotCurrentOut.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_SlotCurrentOut.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_SlotCurrentOut.RoundingStep = 0
        Me.txt_SlotCurrentOut.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_SlotCurrentOut.Size = New System.Drawing.Size(58, 20)
        Me.txt_SlotCurrentOut.SuppressZeros = True
        Me.txt_SlotCurrentOut.TabIndex = 204
        Me.txt_SlotCurrentOut.Text = "2"
        Me.txt_SlotCurrentOut.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_SlotCurrentIn
        '
        Me.txt_SlotCurrentIn.ArrowsIncrement = 1
        Me.txt_SlotCurrentIn.BackColor = System.Drawing.Color.MintCream
        Me.txt_SlotCurrentIn.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_SlotCurrentIn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_SlotCurrentIn.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_SlotCurrentIn.ForeColor = System.Drawing.Color.Black
        Me.txt_SlotCurrentIn.Increment = 0.2
        Me.txt_SlotCurrentIn.Location = New System.Drawing.Point(159, 61)
        Me.txt_SlotCurrentIn.MaxValue = 999
        Me.txt_SlotCurrentIn.MinValue = 1
        Me.txt_SlotCurrentIn.Multiline = True
        Me.txt_SlotCurrentIn.Name = "txt_SlotCurrentIn"
        Me.txt_SlotCurrentIn.NumericValue = 3
        Me.txt_SlotCurrentIn.NumericValueInteger = 3
        Me.txt_SlotCurrentIn.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_SlotCurrentIn.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_SlotCurrentIn.RoundingStep = 0
        Me.txt_SlotCurrentIn.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_SlotCurrentIn.Size = New System.Drawing.Size(58, 20)
        Me.txt_SlotCurrentIn.SuppressZeros = True
        Me.txt_SlotCurrentIn.TabIndex = 206
        Me.txt_SlotCurrentIn.Text = "3"
        Me.txt_SlotCurrentIn.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(5, 89)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(143, 17)
        Me.Label19.TabIndex = 205
        Me.Label19.Text = "PWM current output"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(5, 63)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(143, 17)
        Me.Label20.TabIndex = 207
        Me.Label20.Text = "ADC current input"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_SlotVoltageIn
        '
        Me.txt_SlotVoltageIn.ArrowsIncrement = 1
        Me.txt_SlotVoltageIn.BackColor = System.Drawing.Color.MintCream
        Me.txt_SlotVoltageIn.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_SlotVoltageIn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_SlotVoltageIn.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_SlotVoltageIn.ForeColor = System.Drawing.Color.Black
        Me.txt_SlotVoltageIn.Increment = 0.2
        Me.txt_SlotVoltageIn.Location = New System.Drawing.Point(159, 36)
        Me.txt_SlotVoltageIn.MaxValue = 999
        Me.txt_SlotVoltageIn.MinValue = 1
        Me.txt_SlotVoltageIn.Multiline = True
        Me.txt_SlotVoltageIn.Name = "txt_SlotVoltageIn"
        Me.txt_SlotVoltageIn.NumericValue = 4
        Me.txt_SlotVoltageIn.NumericValueInteger = 4
        Me.txt_SlotVoltageIn.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_SlotVoltageIn.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_SlotVoltageIn.RoundingStep = 0
        Me.txt_SlotVoltageIn.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_SlotVoltageIn.Size = New System.Drawing.Size(58, 20)
        Me.txt_SlotVoltageIn.SuppressZeros = True
        Me.txt_SlotVoltageIn.TabIndex = 208
        Me.txt_SlotVoltageIn.Text = "4"
        Me.txt_SlotVoltageIn.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(5, 39)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(143, 17)
        Me.Label21.TabIndex = 209
        Me.Label21.Text = "ADC voltage input"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_CalibVoltageIn
        '
        Me.txt_CalibVoltageIn.ArrowsIncrement = 0.001
        Me.txt_CalibVoltageIn.BackColor = System.Drawing.Color.MintCream
        Me.txt_CalibVoltageIn.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_CalibVoltageIn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_CalibVoltageIn.Decimals = 3
        Me.txt_CalibVoltageIn.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_CalibVoltageIn.ForeColor = System.Drawing.Color.Black
        Me.txt_CalibVoltageIn.Increment = 0.0002
        Me.txt_CalibVoltageIn.Location = New System.Drawing.Point(229, 36)
        Me.txt_CalibVoltageIn.MaxValue = 999
        Me.txt_CalibVoltageIn.MinValue = 0
        Me.txt_CalibVoltageIn.Multiline = True
        Me.txt_CalibVoltageIn.Name = "txt_CalibVoltageIn"
        Me.txt_CalibVoltageIn.NumericValue = 1
        Me.txt_CalibVoltageIn.NumericValueInteger = 1
        Me.txt_CalibVoltageIn.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_CalibVoltageIn.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_CalibVoltageIn.RoundingStep = 0
        Me.txt_CalibVoltageIn.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_CalibVoltageIn.Size = New System.Drawing.Size(77, 20)
        Me.txt_CalibVoltageIn.SuppressZeros = True
        Me.txt_CalibVoltageIn.TabIndex = 214
        Me.txt_CalibVoltageIn.Text = "1.000"
        Me.txt_CalibVoltageIn.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(163, 15)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(46, 17)
        Me.Label22.TabIndex = 210
        Me.Label22.Text = "Slots"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txt_CalibCurrentIn
        '
        Me.txt_CalibCurrentIn.ArrowsIncrement = 0.001
        Me.txt_CalibCurrentIn.BackColor = System.Drawing.Color.MintCream
        Me.txt_CalibCurrentIn.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_CalibCurrentIn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_CalibCurrentIn.Decimals = 3
        Me.txt_CalibCurrentIn.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_CalibCurrentIn.ForeColor = System.Drawing.Color.Black
        Me.txt_CalibCurrentIn.Increment = 0.0002
        Me.txt_CalibCurrentIn.Location = New System.Drawing.Point(229, 61)
        Me.txt_CalibCurrentIn.MaxValue = 999
        Me.txt_CalibCurrentIn.MinValue = 0
        Me.txt_CalibCurrentIn.Multiline = True
        Me.txt_CalibCurrentIn.Name = "txt_CalibCurrentIn"
        Me.txt_CalibCurrentIn.NumericValue = 1
        Me.txt_CalibCurrentIn.NumericValueInteger = 1
        Me.txt_CalibCurrentIn.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_CalibCurrentIn.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_CalibCurrentIn.RoundingStep = 0
        Me.txt_CalibCurrentIn.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_CalibCurrentIn.Size = New System.Drawing.Size(77, 20)
        Me.txt_CalibCurrentIn.SuppressZeros = True
        Me.txt_CalibCurrentIn.TabIndex = 213
        Me.txt_CalibCurrentIn.Text = "1.000"
        Me.txt_CalibCurrentIn.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'gbox_Log
        '
        Me.gbox_Log.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbox_Log.BackColor = System.Drawing.Color.Cornsilk
        Me.gbox_Log.Controls.Add(Me.txt_LogRepTime)
        Me.gbox_Log.Controls.Add(Me.Label25)
        Me.gbox_Log.Controls.Add(Me.Label26)
        Me.gbox_Log.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbox_Log.ForeColor = System.Drawing.Color.DarkBlue
        Me.gbox_Log.Location = New System.Drawing.Point(369, 354)
        Me.gbox_Log.Name = "gbox_Log"
        Me.gbox_Log.Size = New System.Drawing.Size(131, 69)
        Me.gbox_Log.TabIndex = 240
        Me.gbox_Log.TabStop = False
        Me.gbox_Log.Text = "LOG"
        '
        'txt_LogRepTime
        '
        Me.txt_LogRepTime.ArrowsIncrement = 1
        Me.txt_LogRepTime.BackColor = System.Drawing.Color.MintCream
        Me.txt_LogRepTime.BackColor_Over = System.Drawing.Color.Moccasin
        Me.txt_LogRepTime.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_LogRepTime.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_LogRepTime.ForeColor = System.Drawing.Color.Black
        Me.txt_LogRepTime.Increment = 0.2
        Me.txt_LogRepTime.Location = New System.Drawing.Point(65, 38)
        Me.txt_LogRepTime.MaxValue = 9999
        Me.txt_LogRepTime.MinValue = 1
        Me.txt_LogRepTime.Multiline = True
        Me.txt_LogRepTime.Name = "txt_LogRepTime"
        Me.txt_LogRepTime.NumericValue = 60
        Me.txt_LogRepTime.NumericValueInteger = 60
        Me.txt_LogRepTime.RectangleColor = System.Drawing.Color.PowderBlue
        Me.txt_LogRepTime.RectangleStyle = System.Windows.Forms.ButtonBorderStyle.Dashed
        Me.txt_LogRepTime.RoundingStep = 0
        Me.txt_LogRepTime.ShadowColor = System.Drawing.Color.LightGray
        Me.txt_LogRepTime.Size = New System.Drawing.Size(50, 20)
        Me.txt_LogRepTime.SuppressZeros = True
        Me.txt_LogRepTime.TabIndex = 225
        Me.txt_LogRepTime.Text = "60"
        Me.txt_LogRepTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(28, 39)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(37, 17)
        Me.Label25.TabIndex = 234
        Me.Label25.Text = "(sec)"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(20, 18)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(100, 17)
        Me.Label26.TabIndex = 226
        Me.Label26.Text = "Log time inteval"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(704, 431)
        Me.Controls.Add(Me.gbox_Log)
        Me.Controls.Add(Me.gbox_ESR)
        Me.Controls.Add(Me.gbox_StopCondition)
        Me.Controls.Add(Me.gbox_BatteryLoad)
        Me.Controls.Add(Me.gbox_InputOutput)
        Me.Controls.Add(Me.gbox_Controls)
        Me.Controls.Add(Me.gbox_Capacity)
        Me.Controls.Add(Me.gbox_InputValues)
        Me.Controls.Add(Me.pbox_TimeGraph)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(720, 470)
        Me.Name = "Form1"
        Me.Opacity = 0
        Me.Text = "Form1"
        CType(Me.pbox_TimeGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbox_InputValues.ResumeLayout(False)
        Me.gbox_InputValues.PerformLayout()
        Me.gbox_Capacity.ResumeLayout(False)
        Me.gbox_Capacity.PerformLayout()
        Me.gbox_Controls.ResumeLayout(False)
        Me.gbox_Controls.PerformLayout()
        Me.gbox_ESR.ResumeLayout(False)
        Me.gbox_ESR.PerformLayout()
        Me.gbox_StopCondition.ResumeLayout(False)
        Me.gbox_StopCondition.PerformLayout()
        Me.gbox_BatteryLoad.ResumeLayout(False)
        Me.gbox_BatteryLoad.PerformLayout()
        Me.gbox_InputOutput.ResumeLayout(False)
        Me.gbox_InputOutput.PerformLayout()
        Me.gbox_Log.ResumeLayout(False)
        Me.gbox_Log.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer100mS As System.Windows.Forms.Timer
    Friend WithEvents pbox_TimeGraph As System.Windows.Forms.PictureBox
    Friend WithEvents chk_StartTest As System.Windows.Forms.CheckBox
    Friend WithEvents TimerFast As System.Windows.Forms.Timer
    Friend WithEvents chk_Settings As System.Windows.Forms.CheckBox
    Friend WithEvents txt_Voltage As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_Current As System.Windows.Forms.TextBox
    Friend WithEvents txt_Power As System.Windows.Forms.TextBox
    Friend WithEvents txt_CapacityAh As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_CapacityWh As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents gbox_InputValues As System.Windows.Forms.GroupBox
    Friend WithEvents gbox_Capacity As System.Windows.Forms.GroupBox
    Friend WithEvents gbox_Controls As System.Windows.Forms.GroupBox
    Friend WithEvents txt_TestTime As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents gbox_ESR As System.Windows.Forms.GroupBox
    Friend WithEvents gbox_StopCondition As System.Windows.Forms.GroupBox
    Friend WithEvents txt_MinVoltage As VeltaRia.MyTextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents gbox_BatteryLoad As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmb_LoadType As System.Windows.Forms.ComboBox
    Friend WithEvents txt_LoadResistor As VeltaRia.MyTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_LoadPower As VeltaRia.MyTextBox
    Friend WithEvents txt_LoadVoltage As VeltaRia.MyTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txt_LoadCurrent As VeltaRia.MyTextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents gbox_InputOutput As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txt_SlotCurrentOut As VeltaRia.MyTextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txt_SlotCurrentIn As VeltaRia.MyTextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txt_SlotVoltageIn As VeltaRia.MyTextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txt_CalibVoltageIn As VeltaRia.MyTextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txt_CalibCurrentIn As VeltaRia.MyTextBox
    Friend WithEvents txt_TestName As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents gbox_Log As System.Windows.Forms.GroupBox
    Friend WithEvents txt_LogRepTime As VeltaRia.MyTextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents chk_OpenLogFolder As System.Windows.Forms.CheckBox
    Friend WithEvents txt_ESR As System.Windows.Forms.TextBox
    Friend WithEvents chk_TestESR As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmb_BatteryType As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txt_SlotCommutations As VeltaRia.MyTextBox
    Friend WithEvents chk_LoadLog As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label

End Class
