Imports System.ComponentModel

Partial Public Class frm_Conf
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        '
        'KryptonLabel53
        '
        Me.KryptonLabel53.Size = New System.Drawing.Size(97, 20)
        Me.KryptonLabel53.TabIndex = 51
        Me.KryptonLabel53.Values.Text = "Jump Delay (µs)"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Num_PixelAcc)
        Me.GroupBox7.Controls.Add(Me.KryptonLabel45)
        Me.GroupBox7.Controls.Add(Me.num_RitardoRitornoAcapo)
        Me.GroupBox7.Controls.Add(Me.KryptonLabel44)
        Me.GroupBox7.Location = New System.Drawing.Point(308, 101)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(291, 83)
        Me.GroupBox7.TabIndex = 54
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Default Raster"
        '
        'Num_PixelAcc
        '
        Me.Num_PixelAcc.Location = New System.Drawing.Point(185, 21)
        Me.Num_PixelAcc.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Num_PixelAcc.Name = "Num_PixelAcc"
        Me.Num_PixelAcc.Size = New System.Drawing.Size(62, 22)
        Me.Num_PixelAcc.TabIndex = 48
        '
        'KryptonLabel45
        '
        Me.KryptonLabel45.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel45.Location = New System.Drawing.Point(11, 49)
        Me.KryptonLabel45.Name = "KryptonLabel45"
        Me.KryptonLabel45.Size = New System.Drawing.Size(168, 20)
        Me.KryptonLabel45.TabIndex = 50
        Me.KryptonLabel45.Values.Text = "Ritardo dopo Ritorno a Capo"
        '
        'num_RitardoRitornoAcapo
        '
        Me.num_RitardoRitornoAcapo.Location = New System.Drawing.Point(185, 49)
        Me.num_RitardoRitornoAcapo.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.num_RitardoRitornoAcapo.Name = "num_RitardoRitornoAcapo"
        Me.num_RitardoRitornoAcapo.Size = New System.Drawing.Size(62, 22)
        Me.num_RitardoRitornoAcapo.TabIndex = 49
        '
        'KryptonLabel44
        '
        Me.KryptonLabel44.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel44.Location = New System.Drawing.Point(11, 23)
        Me.KryptonLabel44.Name = "KryptonLabel44"
        Me.KryptonLabel44.Size = New System.Drawing.Size(114, 20)
        Me.KryptonLabel44.TabIndex = 51
        Me.KryptonLabel44.Values.Text = "Pixel Accelerazione"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.com_TriggerStart)
        Me.GroupBox6.Controls.Add(Me.KryptonLabel33)
        Me.GroupBox6.Controls.Add(Me.com_ModoStart)
        Me.GroupBox6.Controls.Add(Me.KryptonLabel34)
        Me.GroupBox6.Location = New System.Drawing.Point(308, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(291, 92)
        Me.GroupBox6.TabIndex = 53
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Start Esterno"
        '
        'com_TriggerStart
        '
        Me.com_TriggerStart.DropDownWidth = 116
        Me.com_TriggerStart.Location = New System.Drawing.Point(123, 25)
        Me.com_TriggerStart.Name = "com_TriggerStart"
        Me.com_TriggerStart.Size = New System.Drawing.Size(116, 21)
        Me.com_TriggerStart.TabIndex = 44
        '
        'KryptonLabel33
        '
        Me.KryptonLabel33.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel33.Location = New System.Drawing.Point(10, 25)
        Me.KryptonLabel33.Name = "KryptonLabel33"
        Me.KryptonLabel33.Size = New System.Drawing.Size(96, 20)
        Me.KryptonLabel33.TabIndex = 45
        Me.KryptonLabel33.Values.Text = "Segnale di Start"
        '
        'com_ModoStart
        '
        Me.com_ModoStart.DropDownWidth = 116
        Me.com_ModoStart.Location = New System.Drawing.Point(123, 52)
        Me.com_ModoStart.Name = "com_ModoStart"
        Me.com_ModoStart.Size = New System.Drawing.Size(116, 21)
        Me.com_ModoStart.TabIndex = 46
        '
        'KryptonLabel34
        '
        Me.KryptonLabel34.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel34.Location = New System.Drawing.Point(10, 52)
        Me.KryptonLabel34.Name = "KryptonLabel34"
        Me.KryptonLabel34.Size = New System.Drawing.Size(72, 20)
        Me.KryptonLabel34.TabIndex = 47
        Me.KryptonLabel34.Values.Text = "Modo Start"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.KryptonSeparator2)
        Me.GroupBox5.Controls.Add(Me.KryptonSeparator1)
        Me.GroupBox5.Controls.Add(Me.KryptonLabel2)
        Me.GroupBox5.Controls.Add(Me.num_StepTimeJump)
        Me.GroupBox5.Controls.Add(Me.KryptonLabel3)
        Me.GroupBox5.Controls.Add(Me.num_StepSizeJump)
        Me.GroupBox5.Controls.Add(Me.KryptonLabel18)
        Me.GroupBox5.Controls.Add(Me.lbl_velocitaJump)
        Me.GroupBox5.Controls.Add(Me.KryptonLabel28)
        Me.GroupBox5.Controls.Add(Me.num_StepTimeMark)
        Me.GroupBox5.Controls.Add(Me.KryptonLabel29)
        Me.GroupBox5.Controls.Add(Me.lbl_VelocitaIngombro)
        Me.GroupBox5.Controls.Add(Me.lbl_VelocitaDefaultMark)
        Me.GroupBox5.Controls.Add(Me.KryptonLabel30)
        Me.GroupBox5.Controls.Add(Me.num_StepSizeMark)
        Me.GroupBox5.Controls.Add(Me.KryptonLabel31)
        Me.GroupBox5.Controls.Add(Me.KryptonLabel27)
        Me.GroupBox5.Controls.Add(Me.num_StepSizeIng)
        Me.GroupBox5.Controls.Add(Me.num_StepTimeIng)
        Me.GroupBox5.Controls.Add(Me.KryptonLabel32)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 3)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(291, 221)
        Me.GroupBox5.TabIndex = 52
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Velocità di Default"
        '
        'KryptonSeparator2
        '
        Me.KryptonSeparator2.Location = New System.Drawing.Point(22, 146)
        Me.KryptonSeparator2.Name = "KryptonSeparator2"
        Me.KryptonSeparator2.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.KryptonSeparator2.Size = New System.Drawing.Size(243, 9)
        Me.KryptonSeparator2.TabIndex = 45
        '
        'KryptonSeparator1
        '
        Me.KryptonSeparator1.Location = New System.Drawing.Point(22, 75)
        Me.KryptonSeparator1.Name = "KryptonSeparator1"
        Me.KryptonSeparator1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.KryptonSeparator1.Size = New System.Drawing.Size(243, 9)
        Me.KryptonSeparator1.TabIndex = 44
        '
        'KryptonLabel2
        '
        Me.KryptonLabel2.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel2.Location = New System.Drawing.Point(6, 19)
        Me.KryptonLabel2.Name = "KryptonLabel2"
        Me.KryptonLabel2.Size = New System.Drawing.Size(80, 20)
        Me.KryptonLabel2.TabIndex = 27
        Me.KryptonLabel2.Values.Text = "Velocita Salti"
        '
        'num_StepTimeJump
        '
        Me.num_StepTimeJump.Location = New System.Drawing.Point(217, 19)
        Me.num_StepTimeJump.Name = "num_StepTimeJump"
        Me.num_StepTimeJump.Size = New System.Drawing.Size(62, 22)
        Me.num_StepTimeJump.TabIndex = 26
        '
        'KryptonLabel3
        '
        Me.KryptonLabel3.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel3.Location = New System.Drawing.Point(146, 45)
        Me.KryptonLabel3.Name = "KryptonLabel3"
        Me.KryptonLabel3.Size = New System.Drawing.Size(60, 20)
        Me.KryptonLabel3.TabIndex = 29
        Me.KryptonLabel3.Values.Text = "Step Size"
        '
        'num_StepSizeJump
        '
        Me.num_StepSizeJump.Location = New System.Drawing.Point(217, 47)
        Me.num_StepSizeJump.Name = "num_StepSizeJump"
        Me.num_StepSizeJump.Size = New System.Drawing.Size(62, 22)
        Me.num_StepSizeJump.TabIndex = 28
        '
        'KryptonLabel18
        '
        Me.KryptonLabel18.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel18.Location = New System.Drawing.Point(146, 19)
        Me.KryptonLabel18.Name = "KryptonLabel18"
        Me.KryptonLabel18.Size = New System.Drawing.Size(65, 20)
        Me.KryptonLabel18.TabIndex = 30
        Me.KryptonLabel18.Values.Text = "Step Time"
        '
        'lbl_velocitaJump
        '
        Me.lbl_velocitaJump.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.lbl_velocitaJump.Location = New System.Drawing.Point(6, 45)
        Me.lbl_velocitaJump.Name = "lbl_velocitaJump"
        Me.lbl_velocitaJump.Size = New System.Drawing.Size(49, 20)
        Me.lbl_velocitaJump.TabIndex = 43
        Me.lbl_velocitaJump.Values.Text = "0mm/s"
        '
        'KryptonLabel28
        '
        Me.KryptonLabel28.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel28.Location = New System.Drawing.Point(6, 90)
        Me.KryptonLabel28.Name = "KryptonLabel28"
        Me.KryptonLabel28.Size = New System.Drawing.Size(134, 20)
        Me.KryptonLabel28.TabIndex = 32
        Me.KryptonLabel28.Values.Text = "Velocita Default Penna"
        '
        'num_StepTimeMark
        '
        Me.num_StepTimeMark.Location = New System.Drawing.Point(217, 90)
        Me.num_StepTimeMark.Name = "num_StepTimeMark"
        Me.num_StepTimeMark.Size = New System.Drawing.Size(62, 22)
        Me.num_StepTimeMark.TabIndex = 31
        '
        'KryptonLabel29
        '
        Me.KryptonLabel29.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel29.Location = New System.Drawing.Point(146, 116)
        Me.KryptonLabel29.Name = "KryptonLabel29"
        Me.KryptonLabel29.Size = New System.Drawing.Size(60, 20)
        Me.KryptonLabel29.TabIndex = 34
        Me.KryptonLabel29.Values.Text = "Step Size"
        '
        'lbl_VelocitaIngombro
        '
        Me.lbl_VelocitaIngombro.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.lbl_VelocitaIngombro.Location = New System.Drawing.Point(6, 187)
        Me.lbl_VelocitaIngombro.Name = "lbl_VelocitaIngombro"
        Me.lbl_VelocitaIngombro.Size = New System.Drawing.Size(49, 20)
        Me.lbl_VelocitaIngombro.TabIndex = 41
        Me.lbl_VelocitaIngombro.Values.Text = "0mm/s"
        '
        'lbl_VelocitaDefaultMark
        '
        Me.lbl_VelocitaDefaultMark.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.lbl_VelocitaDefaultMark.Location = New System.Drawing.Point(6, 116)
        Me.lbl_VelocitaDefaultMark.Name = "lbl_VelocitaDefaultMark"
        Me.lbl_VelocitaDefaultMark.Size = New System.Drawing.Size(49, 20)
        Me.lbl_VelocitaDefaultMark.TabIndex = 42
        Me.lbl_VelocitaDefaultMark.Values.Text = "0mm/s"
        '
        'KryptonLabel30
        '
        Me.KryptonLabel30.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel30.Location = New System.Drawing.Point(146, 161)
        Me.KryptonLabel30.Name = "KryptonLabel30"
        Me.KryptonLabel30.Size = New System.Drawing.Size(65, 20)
        Me.KryptonLabel30.TabIndex = 40
        Me.KryptonLabel30.Values.Text = "Step Time"
        '
        'num_StepSizeMark
        '
        Me.num_StepSizeMark.Location = New System.Drawing.Point(217, 118)
        Me.num_StepSizeMark.Name = "num_StepSizeMark"
        Me.num_StepSizeMark.Size = New System.Drawing.Size(62, 22)
        Me.num_StepSizeMark.TabIndex = 33
        '
        'KryptonLabel31
        '
        Me.KryptonLabel31.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel31.Location = New System.Drawing.Point(6, 161)
        Me.KryptonLabel31.Name = "KryptonLabel31"
        Me.KryptonLabel31.Size = New System.Drawing.Size(112, 20)
        Me.KryptonLabel31.TabIndex = 37
        Me.KryptonLabel31.Values.Text = "Velocita Ingombro"
        '
        'KryptonLabel27
        '
        Me.KryptonLabel27.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel27.Location = New System.Drawing.Point(146, 90)
        Me.KryptonLabel27.Name = "KryptonLabel27"
        Me.KryptonLabel27.Size = New System.Drawing.Size(65, 20)
        Me.KryptonLabel27.TabIndex = 35
        Me.KryptonLabel27.Values.Text = "Step Time"
        '
        'num_StepSizeIng
        '
        Me.num_StepSizeIng.Location = New System.Drawing.Point(217, 189)
        Me.num_StepSizeIng.Name = "num_StepSizeIng"
        Me.num_StepSizeIng.Size = New System.Drawing.Size(62, 22)
        Me.num_StepSizeIng.TabIndex = 38
        '
        'num_StepTimeIng
        '
        Me.num_StepTimeIng.Location = New System.Drawing.Point(217, 161)
        Me.num_StepTimeIng.Name = "num_StepTimeIng"
        Me.num_StepTimeIng.Size = New System.Drawing.Size(62, 22)
        Me.num_StepTimeIng.TabIndex = 36
        '
        'KryptonLabel32
        '
        Me.KryptonLabel32.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel32.Location = New System.Drawing.Point(146, 187)
        Me.KryptonLabel32.Name = "KryptonLabel32"
        Me.KryptonLabel32.Size = New System.Drawing.Size(60, 20)
        Me.KryptonLabel32.TabIndex = 39
        Me.KryptonLabel32.Values.Text = "Step Size"
        '
        'Tab_IO
        '
        Me.Tab_IO.Controls.Add(Me.grp)
        Me.Tab_IO.Controls.Add(Me.Panel_IO)
        Me.Tab_IO.Location = New System.Drawing.Point(4, 22)
        Me.Tab_IO.Name = "Tab_IO"
        Me.Tab_IO.Size = New System.Drawing.Size(958, 490)
        Me.Tab_IO.TabIndex = 5
        Me.Tab_IO.Text = "Segnali I/O"
        Me.Tab_IO.UseVisualStyleBackColor = True
        '
        'grp
        '
        Me.grp.Controls.Add(Me.list_MapInput)
        Me.grp.Controls.Add(Me.chk_AbilitaInterlock)
        Me.grp.Controls.Add(Me.chk_Interlock4)
        Me.grp.Controls.Add(Me.KryptonHeader6)
        Me.grp.Controls.Add(Me.chk_Interlock1)
        Me.grp.Controls.Add(Me.chk_Interlock3)
        Me.grp.Controls.Add(Me.chk_refreshIO)
        Me.grp.Controls.Add(Me.chk_Interlock2)
        Me.grp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grp.Location = New System.Drawing.Point(0, 200)
        Me.grp.Name = "grp"
        Me.grp.Size = New System.Drawing.Size(958, 290)
        Me.grp.TabIndex = 10
        '
        'list_MapInput
        '
        Me.list_MapInput.AllowUserToAddRows = False
        Me.list_MapInput.AllowUserToDeleteRows = False
        Me.list_MapInput.AllowUserToResizeColumns = False
        Me.list_MapInput.AllowUserToResizeRows = False
        Me.list_MapInput.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_Segnale, Me.col_Funzione})
        Me.list_MapInput.Location = New System.Drawing.Point(478, 6)
        Me.list_MapInput.MultiSelect = False
        Me.list_MapInput.Name = "list_MapInput"
        Me.list_MapInput.RowHeadersVisible = False
        Me.list_MapInput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.list_MapInput.ShowEditingIcon = False
        Me.list_MapInput.Size = New System.Drawing.Size(361, 276)
        Me.list_MapInput.TabIndex = 56
        '
        'col_Segnale
        '
        Me.col_Segnale.HeaderText = "Segnale"
        Me.col_Segnale.Name = "col_Segnale"
        Me.col_Segnale.Width = 180
        '
        'col_Funzione
        '
        Me.col_Funzione.DropDownWidth = 121
        Me.col_Funzione.HeaderText = "Funzione"
        Me.col_Funzione.Name = "col_Funzione"
        Me.col_Funzione.Width = 180
        '
        'chk_AbilitaInterlock
        '
        Me.chk_AbilitaInterlock.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chk_AbilitaInterlock.Location = New System.Drawing.Point(20, 107)
        Me.chk_AbilitaInterlock.Name = "chk_AbilitaInterlock"
        Me.chk_AbilitaInterlock.Size = New System.Drawing.Size(109, 20)
        Me.chk_AbilitaInterlock.TabIndex = 1
        Me.chk_AbilitaInterlock.Text = "Abilita Interlock"
        Me.chk_AbilitaInterlock.Values.Text = "Abilita Interlock"
        '
        'chk_Interlock4
        '
        Me.chk_Interlock4.Enabled = False
        Me.chk_Interlock4.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chk_Interlock4.Location = New System.Drawing.Point(155, 185)
        Me.chk_Interlock4.Name = "chk_Interlock4"
        Me.chk_Interlock4.Size = New System.Drawing.Size(81, 20)
        Me.chk_Interlock4.TabIndex = 5
        Me.chk_Interlock4.Text = "Interlock 4"
        Me.chk_Interlock4.Values.Text = "Interlock 4"
        '
        'KryptonHeader6
        '
        Me.KryptonHeader6.AutoSize = False
        Me.KryptonHeader6.Location = New System.Drawing.Point(20, 68)
        Me.KryptonHeader6.Name = "KryptonHeader6"
        Me.KryptonHeader6.Size = New System.Drawing.Size(216, 33)
        Me.KryptonHeader6.TabIndex = 55
        Me.KryptonHeader6.Values.Description = ""
        Me.KryptonHeader6.Values.Heading = "INTERLOCK"
        Me.KryptonHeader6.Values.Image = Nothing
        '
        'chk_Interlock1
        '
        Me.chk_Interlock1.Enabled = False
        Me.chk_Interlock1.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chk_Interlock1.Location = New System.Drawing.Point(155, 107)
        Me.chk_Interlock1.Name = "chk_Interlock1"
        Me.chk_Interlock1.Size = New System.Drawing.Size(81, 20)
        Me.chk_Interlock1.TabIndex = 2
        Me.chk_Interlock1.Text = "Interlock 1"
        Me.chk_Interlock1.Values.Text = "Interlock 1"
        '
        'chk_Interlock3
        '
        Me.chk_Interlock3.Enabled = False
        Me.chk_Interlock3.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chk_Interlock3.Location = New System.Drawing.Point(155, 159)
        Me.chk_Interlock3.Name = "chk_Interlock3"
        Me.chk_Interlock3.Size = New System.Drawing.Size(81, 20)
        Me.chk_Interlock3.TabIndex = 4
        Me.chk_Interlock3.Text = "Interlock 3"
        Me.chk_Interlock3.Values.Text = "Interlock 3"
        '
        'chk_refreshIO
        '
        Me.chk_refreshIO.Location = New System.Drawing.Point(326, 6)
        Me.chk_refreshIO.Name = "chk_refreshIO"
        Me.chk_refreshIO.Size = New System.Drawing.Size(146, 44)
        Me.chk_refreshIO.TabIndex = 0
        Me.chk_refreshIO.Values.Text = "Refresh"
        '
        'chk_Interlock2
        '
        Me.chk_Interlock2.Enabled = False
        Me.chk_Interlock2.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chk_Interlock2.Location = New System.Drawing.Point(155, 133)
        Me.chk_Interlock2.Name = "chk_Interlock2"
        Me.chk_Interlock2.Size = New System.Drawing.Size(81, 20)
        Me.chk_Interlock2.TabIndex = 3
        Me.chk_Interlock2.Text = "Interlock 2"
        Me.chk_Interlock2.Values.Text = "Interlock 2"
        '
        'Panel_IO
        '
        Me.Panel_IO.Controls.Add(Me.Flag_StartMark)
        Me.Panel_IO.Controls.Add(Me.Flag_UserIn4)
        Me.Panel_IO.Controls.Add(Me.Flag_UserIn3)
        Me.Panel_IO.Controls.Add(Me.Flag_UserIn1)
        Me.Panel_IO.Controls.Add(Me.Flag_UserIn2)
        Me.Panel_IO.Controls.Add(Me.Flag_UserIn0)
        Me.Panel_IO.Controls.Add(Me.KryptonHeader2)
        Me.Panel_IO.Controls.Add(Me.Flag_Interlock4)
        Me.Panel_IO.Controls.Add(Me.Flag_Interlock2)
        Me.Panel_IO.Controls.Add(Me.Flag_Interlock3)
        Me.Panel_IO.Controls.Add(Me.Flag_Interlock1)
        Me.Panel_IO.Controls.Add(Me.KryptonHeader1)
        Me.Panel_IO.Controls.Add(Me.Flag_MarkInProgress)
        Me.Panel_IO.Controls.Add(Me.Flag_Errore)
        Me.Panel_IO.Controls.Add(Me.Flag_JobActive)
        Me.Panel_IO.Controls.Add(Me.Flag_Busy)
        Me.Panel_IO.Controls.Add(Me.Flag_UserOut4)
        Me.Panel_IO.Controls.Add(Me.Flag_UserOut2)
        Me.Panel_IO.Controls.Add(Me.Flag_UserOut3)
        Me.Panel_IO.Controls.Add(Me.Flag_UserOut1)
        Me.Panel_IO.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_IO.Enabled = False
        Me.Panel_IO.Location = New System.Drawing.Point(0, 0)
        Me.Panel_IO.Name = "Panel_IO"
        Me.Panel_IO.Size = New System.Drawing.Size(958, 200)
        Me.Panel_IO.TabIndex = 9
        '
        'Flag_StartMark
        '
        Me.Flag_StartMark.Location = New System.Drawing.Point(20, 157)
        Me.Flag_StartMark.Name = "Flag_StartMark"
        Me.Flag_StartMark.Size = New System.Drawing.Size(105, 25)
        Me.Flag_StartMark.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_StartMark.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_StartMark.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_StartMark.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_StartMark.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_StartMark.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_StartMark.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_StartMark.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_StartMark.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_StartMark.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_StartMark.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_StartMark.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_StartMark.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_StartMark.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_StartMark.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_StartMark.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_StartMark.TabIndex = 39
        Me.Flag_StartMark.Values.Text = "Start Mark"
        '
        'Flag_UserIn4
        '
        Me.Flag_UserIn4.Location = New System.Drawing.Point(131, 157)
        Me.Flag_UserIn4.Name = "Flag_UserIn4"
        Me.Flag_UserIn4.Size = New System.Drawing.Size(105, 25)
        Me.Flag_UserIn4.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn4.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserIn4.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn4.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserIn4.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn4.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserIn4.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn4.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn4.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_UserIn4.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_UserIn4.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn4.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn4.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn4.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn4.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn4.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn4.TabIndex = 38
        Me.Flag_UserIn4.Values.Text = "User IN 4"
        '
        'Flag_UserIn3
        '
        Me.Flag_UserIn3.Location = New System.Drawing.Point(131, 131)
        Me.Flag_UserIn3.Name = "Flag_UserIn3"
        Me.Flag_UserIn3.Size = New System.Drawing.Size(105, 25)
        Me.Flag_UserIn3.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn3.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserIn3.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn3.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserIn3.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn3.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserIn3.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn3.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn3.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_UserIn3.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_UserIn3.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn3.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn3.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn3.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn3.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn3.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn3.TabIndex = 37
        Me.Flag_UserIn3.Values.Text = "User IN 3"
        '
        'Flag_UserIn1
        '
        Me.Flag_UserIn1.Location = New System.Drawing.Point(131, 79)
        Me.Flag_UserIn1.Name = "Flag_UserIn1"
        Me.Flag_UserIn1.Size = New System.Drawing.Size(105, 25)
        Me.Flag_UserIn1.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn1.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserIn1.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn1.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserIn1.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn1.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserIn1.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn1.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn1.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_UserIn1.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_UserIn1.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn1.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn1.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn1.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn1.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn1.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn1.TabIndex = 36
        Me.Flag_UserIn1.Values.Text = "User IN 1"
        '
        'Flag_UserIn2
        '
        Me.Flag_UserIn2.Location = New System.Drawing.Point(131, 105)
        Me.Flag_UserIn2.Name = "Flag_UserIn2"
        Me.Flag_UserIn2.Size = New System.Drawing.Size(105, 25)
        Me.Flag_UserIn2.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn2.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserIn2.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn2.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserIn2.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn2.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserIn2.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn2.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn2.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_UserIn2.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_UserIn2.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn2.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn2.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn2.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn2.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn2.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn2.TabIndex = 35
        Me.Flag_UserIn2.Values.Text = "User IN 2"
        '
        'Flag_UserIn0
        '
        Me.Flag_UserIn0.Location = New System.Drawing.Point(131, 53)
        Me.Flag_UserIn0.Name = "Flag_UserIn0"
        Me.Flag_UserIn0.Size = New System.Drawing.Size(105, 25)
        Me.Flag_UserIn0.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn0.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserIn0.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn0.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserIn0.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn0.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserIn0.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn0.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn0.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_UserIn0.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_UserIn0.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn0.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn0.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn0.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn0.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserIn0.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserIn0.TabIndex = 34
        Me.Flag_UserIn0.Values.Text = "User IN 0"
        '
        'KryptonHeader2
        '
        Me.KryptonHeader2.AutoSize = False
        Me.KryptonHeader2.Location = New System.Drawing.Point(20, 14)
        Me.KryptonHeader2.Name = "KryptonHeader2"
        Me.KryptonHeader2.Size = New System.Drawing.Size(216, 33)
        Me.KryptonHeader2.TabIndex = 33
        Me.KryptonHeader2.Values.Description = ""
        Me.KryptonHeader2.Values.Heading = "INPUT"
        Me.KryptonHeader2.Values.Image = Nothing
        '
        'Flag_Interlock4
        '
        Me.Flag_Interlock4.Location = New System.Drawing.Point(20, 131)
        Me.Flag_Interlock4.Name = "Flag_Interlock4"
        Me.Flag_Interlock4.Size = New System.Drawing.Size(105, 25)
        Me.Flag_Interlock4.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock4.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Interlock4.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock4.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Interlock4.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock4.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Interlock4.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Interlock4.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock4.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_Interlock4.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_Interlock4.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Interlock4.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock4.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Interlock4.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock4.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Interlock4.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock4.TabIndex = 32
        Me.Flag_Interlock4.Values.Text = "Interlock 4"
        '
        'Flag_Interlock2
        '
        Me.Flag_Interlock2.Location = New System.Drawing.Point(20, 79)
        Me.Flag_Interlock2.Name = "Flag_Interlock2"
        Me.Flag_Interlock2.Size = New System.Drawing.Size(105, 25)
        Me.Flag_Interlock2.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock2.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Interlock2.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock2.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Interlock2.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock2.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Interlock2.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Interlock2.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock2.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_Interlock2.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_Interlock2.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Interlock2.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock2.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Interlock2.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock2.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Interlock2.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock2.TabIndex = 31
        Me.Flag_Interlock2.Values.Text = "Interlock 2"
        '
        'Flag_Interlock3
        '
        Me.Flag_Interlock3.Location = New System.Drawing.Point(20, 105)
        Me.Flag_Interlock3.Name = "Flag_Interlock3"
        Me.Flag_Interlock3.Size = New System.Drawing.Size(105, 25)
        Me.Flag_Interlock3.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock3.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Interlock3.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock3.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Interlock3.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock3.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Interlock3.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Interlock3.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock3.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_Interlock3.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_Interlock3.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Interlock3.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock3.StatePressed.Back.Color1 = System.Drawing.Color.Red
    End Sub
End Class
