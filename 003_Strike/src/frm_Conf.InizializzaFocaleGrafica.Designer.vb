Partial Class frm_Conf
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mai nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        '
        'num_LaserEnableDelay
        '
        Me.num_LaserEnableDelay.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.num_LaserEnableDelay.Name = "num_LaserEnableDelay"
        Me.num_LaserEnableDelay.Size = New System.Drawing.Size(63, 22)
        Me.num_LaserEnableDelay.TabIndex = 19
        '
        'num_LaserEnableTimeout
        '
        Me.num_LaserEnableTimeout.Location = New System.Drawing.Point(588, 200)
        Me.num_LaserEnableTimeout.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.num_LaserEnableTimeout.Name = "num_LaserEnableTimeout"
        Me.num_LaserEnableTimeout.Size = New System.Drawing.Size(73, 22)
        Me.num_LaserEnableTimeout.TabIndex = 22
        '
        'num_LaserOnDelay
        '
        Me.num_LaserOnDelay.Location = New System.Drawing.Point(363, 83)
        Me.num_LaserOnDelay.Maximum = New Decimal(New Integer() {35000, 0, 0, 0})
        Me.num_LaserOnDelay.Minimum = New Decimal(New Integer() {35000, 0, 0, -2147483648})
        Me.num_LaserOnDelay.Name = "num_LaserOnDelay"
        Me.num_LaserOnDelay.Size = New System.Drawing.Size(74, 22)
        Me.num_LaserOnDelay.TabIndex = 20
        '
        'num_TimingResolution
        '
        Me.num_TimingResolution.Increment = New Decimal(New Integer() {20, 0, 0, 0})
        Me.num_TimingResolution.Location = New System.Drawing.Point(863, 41)
        Me.num_TimingResolution.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.num_TimingResolution.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.num_TimingResolution.Name = "num_TimingResolution"
        Me.num_TimingResolution.Size = New System.Drawing.Size(62, 22)
        Me.num_TimingResolution.TabIndex = 21
        Me.num_TimingResolution.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = My.Resources.Resources.LaserProfile
        Me.PictureBox1.Location = New System.Drawing.Point(3, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(721, 486)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 10
        Me.PictureBox1.TabStop = False
        '
        'Tab_ConfigFocale
        '
        Me.Tab_ConfigFocale.Controls.Add(Me.KryptonPanel5)
        Me.Tab_ConfigFocale.Location = New System.Drawing.Point(4, 22)
        Me.Tab_ConfigFocale.Name = "Tab_ConfigFocale"
        Me.Tab_ConfigFocale.Size = New System.Drawing.Size(958, 490)
        Me.Tab_ConfigFocale.TabIndex = 3
        Me.Tab_ConfigFocale.Text = "Configurazione Focale"
        Me.Tab_ConfigFocale.UseVisualStyleBackColor = True
        '
        'KryptonPanel5
        '
        Me.KryptonPanel5.Controls.Add(Me.GroupBox3)
        Me.KryptonPanel5.Controls.Add(Me.GroupBox1)
        Me.KryptonPanel5.Controls.Add(Me.GroupBox2)
        Me.KryptonPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonPanel5.Location = New System.Drawing.Point(0, 0)
        Me.KryptonPanel5.Name = "KryptonPanel5"
        Me.KryptonPanel5.Size = New System.Drawing.Size(958, 490)
        Me.KryptonPanel5.TabIndex = 31
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.KryptonLabel51)
        Me.GroupBox3.Controls.Add(Me.num_AreaLavoroXY)
        Me.GroupBox3.Controls.Add(Me.KryptonLabel5)
        Me.GroupBox3.Controls.Add(Me.num_Kmm2BitXY)
        Me.GroupBox3.Controls.Add(Me.KryptonLabel19)
        Me.GroupBox3.Controls.Add(Me.lbl_Max95XY)
        Me.GroupBox3.Controls.Add(Me.lbl_MaxXY)
        Me.GroupBox3.Controls.Add(Me.KryptonLabel22)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(267, 131)
        Me.GroupBox3.TabIndex = 30
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Calibrazione Piano XY"
        '
        'KryptonLabel51
        '
        Me.KryptonLabel51.Location = New System.Drawing.Point(6, 99)
        Me.KryptonLabel51.Name = "KryptonLabel51"
        Me.KryptonLabel51.Size = New System.Drawing.Size(76, 20)
        Me.KryptonLabel51.TabIndex = 25
        Me.KryptonLabel51.Values.Text = "Area Lavoro"
        '
        'num_AreaLavoroXY
        '
        Me.num_AreaLavoroXY.DecimalPlaces = 2
        Me.num_AreaLavoroXY.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.num_AreaLavoroXY.Location = New System.Drawing.Point(87, 97)
        Me.num_AreaLavoroXY.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.num_AreaLavoroXY.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_AreaLavoroXY.Name = "num_AreaLavoroXY"
        Me.num_AreaLavoroXY.Size = New System.Drawing.Size(110, 22)
        Me.num_AreaLavoroXY.TabIndex = 24
        Me.num_AreaLavoroXY.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'KryptonLabel5
        '
        Me.KryptonLabel5.Location = New System.Drawing.Point(6, 19)
        Me.KryptonLabel5.Name = "KryptonLabel5"
        Me.KryptonLabel5.Size = New System.Drawing.Size(136, 20)
        Me.KryptonLabel5.TabIndex = 15
        Me.KryptonLabel5.Values.Text = "Costante bit To mm XY"
        '
        'num_Kmm2BitXY
        '
        Me.num_Kmm2BitXY.DecimalPlaces = 5
        Me.num_Kmm2BitXY.Location = New System.Drawing.Point(142, 19)
        Me.num_Kmm2BitXY.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.num_Kmm2BitXY.Minimum = New Decimal(New Integer() {1, 0, 0, 327680})
        Me.num_Kmm2BitXY.Name = "num_Kmm2BitXY"
        Me.num_Kmm2BitXY.Size = New System.Drawing.Size(110, 22)
        Me.num_Kmm2BitXY.TabIndex = 4
        Me.num_Kmm2BitXY.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'KryptonLabel19
        '
        Me.KryptonLabel19.Location = New System.Drawing.Point(6, 45)
        Me.KryptonLabel19.Name = "KryptonLabel19"
        Me.KryptonLabel19.Size = New System.Drawing.Size(151, 20)
        Me.KryptonLabel19.TabIndex = 19
        Me.KryptonLabel19.Values.Text = "Dimensione Max XY (mm)"
        '
        'lbl_Max95XY
        '
        Me.lbl_Max95XY.Location = New System.Drawing.Point(190, 73)
        Me.lbl_Max95XY.Name = "lbl_Max95XY"
        Me.lbl_Max95XY.Size = New System.Drawing.Size(30, 20)
        Me.lbl_Max95XY.TabIndex = 23
        Me.lbl_Max95XY.Values.Text = "100"
        '
        'lbl_MaxXY
        '
        Me.lbl_MaxXY.Location = New System.Drawing.Point(190, 47)
        Me.lbl_MaxXY.Name = "lbl_MaxXY"
        Me.lbl_MaxXY.Size = New System.Drawing.Size(30, 20)
        Me.lbl_MaxXY.TabIndex = 21
        Me.lbl_MaxXY.Values.Text = "100"
        '
        'KryptonLabel22
        '
        Me.KryptonLabel22.Location = New System.Drawing.Point(6, 71)
        Me.KryptonLabel22.Name = "KryptonLabel22"
        Me.KryptonLabel22.Size = New System.Drawing.Size(178, 20)
        Me.KryptonLabel22.TabIndex = 22
        Me.KryptonLabel22.Values.Text = "Dimensione Max XY 95% (mm)"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.num_guadagnoZ)
        Me.GroupBox1.Controls.Add(Me.num_guadagnoY)
        Me.GroupBox1.Controls.Add(Me.num_guadagnoX)
        Me.GroupBox1.Controls.Add(Me.KryptonLabel59)
        Me.GroupBox1.Controls.Add(Me.num_Rotazione)
        Me.GroupBox1.Controls.Add(Me.chk_InvertiX)
        Me.GroupBox1.Controls.Add(Me.chk_InvertiY)
        Me.GroupBox1.Controls.Add(Me.chk_InvertiZ)
        Me.GroupBox1.Location = New System.Drawing.Point(291, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(229, 127)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Inversione Assi"
        '
        'num_guadagnoZ
        '
        Me.num_guadagnoZ.DecimalPlaces = 5
        Me.num_guadagnoZ.Location = New System.Drawing.Point(86, 69)
        Me.num_guadagnoZ.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_guadagnoZ.Minimum = New Decimal(New Integer() {1, 0, 0, 327680})
        Me.num_guadagnoZ.Name = "num_guadagnoZ"
        Me.num_guadagnoZ.Size = New System.Drawing.Size(67, 22)
        Me.num_guadagnoZ.TabIndex = 29
        Me.num_guadagnoZ.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'num_guadagnoY
        '
        Me.num_guadagnoY.DecimalPlaces = 5
        Me.num_guadagnoY.Location = New System.Drawing.Point(86, 44)
        Me.num_guadagnoY.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_guadagnoY.Minimum = New Decimal(New Integer() {1, 0, 0, 327680})
        Me.num_guadagnoY.Name = "num_guadagnoY"
        Me.num_guadagnoY.Size = New System.Drawing.Size(67, 22)
        Me.num_guadagnoY.TabIndex = 28
        Me.num_guadagnoY.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'num_guadagnoX
        '
        Me.num_guadagnoX.DecimalPlaces = 5
        Me.num_guadagnoX.Location = New System.Drawing.Point(86, 19)
        Me.num_guadagnoX.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_guadagnoX.Minimum = New Decimal(New Integer() {1, 0, 0, 327680})
        Me.num_guadagnoX.Name = "num_guadagnoX"
        Me.num_guadagnoX.Size = New System.Drawing.Size(67, 22)
        Me.num_guadagnoX.TabIndex = 27
        Me.num_guadagnoX.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'KryptonLabel59
        '
        Me.KryptonLabel59.Location = New System.Drawing.Point(6, 95)
        Me.KryptonLabel59.Name = "KryptonLabel59"
        Me.KryptonLabel59.Size = New System.Drawing.Size(65, 20)
        Me.KryptonLabel59.TabIndex = 26
        Me.KryptonLabel59.Values.Text = "Rotazione"
        '
        'num_Rotazione
        '
        Me.num_Rotazione.DecimalPlaces = 1
        Me.num_Rotazione.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.num_Rotazione.Location = New System.Drawing.Point(77, 95)
        Me.num_Rotazione.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.num_Rotazione.Minimum = New Decimal(New Integer() {180, 0, 0, -2147483648})
        Me.num_Rotazione.Name = "num_Rotazione"
        Me.num_Rotazione.Size = New System.Drawing.Size(76, 22)
        Me.num_Rotazione.TabIndex = 25
        '
        'chk_InvertiX
        '
        Me.chk_InvertiX.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chk_InvertiX.Location = New System.Drawing.Point(6, 19)
        Me.chk_InvertiX.Name = "chk_InvertiX"
        Me.chk_InvertiX.Size = New System.Drawing.Size(65, 20)
        Me.chk_InvertiX.TabIndex = 8
        Me.chk_InvertiX.Text = "InvertiX"
        Me.chk_InvertiX.Values.Text = "InvertiX"
        '
        'chk_InvertiY
        '
        Me.chk_InvertiY.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chk_InvertiY.Location = New System.Drawing.Point(7, 45)
        Me.chk_InvertiY.Name = "chk_InvertiY"
        Me.chk_InvertiY.Size = New System.Drawing.Size(64, 20)
        Me.chk_InvertiY.TabIndex = 9
        Me.chk_InvertiY.Text = "InvertiY"
        Me.chk_InvertiY.Values.Text = "InvertiY"
        '
        'chk_InvertiZ
        '
        Me.chk_InvertiZ.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chk_InvertiZ.Location = New System.Drawing.Point(7, 71)
        Me.chk_InvertiZ.Name = "chk_InvertiZ"
        Me.chk_InvertiZ.Size = New System.Drawing.Size(65, 20)
        Me.chk_InvertiZ.TabIndex = 17
        Me.chk_InvertiZ.Text = "InvertiZ"
        Me.chk_InvertiZ.Values.Text = "InvertiZ"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.KryptonLabel6)
        Me.GroupBox2.Controls.Add(Me.num_Kmm2BitZ)
        Me.GroupBox2.Controls.Add(Me.lbl_max95Z)
        Me.GroupBox2.Controls.Add(Me.KryptonLabel26)
        Me.GroupBox2.Controls.Add(Me.KryptonLabel24)
        Me.GroupBox2.Controls.Add(Me.lbl_MaxZ)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 140)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(267, 100)
        Me.GroupBox2.TabIndex = 29
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Calibrazione Asse Z"
        '
        'KryptonLabel6
        '
        Me.KryptonLabel6.Location = New System.Drawing.Point(6, 24)
        Me.KryptonLabel6.Name = "KryptonLabel6"
        Me.KryptonLabel6.Size = New System.Drawing.Size(129, 20)
        Me.KryptonLabel6.TabIndex = 16
        Me.KryptonLabel6.Values.Text = "Costante bit To mm Z"
        '
        'num_Kmm2BitZ
        '
        Me.num_Kmm2BitZ.DecimalPlaces = 5
        Me.num_Kmm2BitZ.Location = New System.Drawing.Point(141, 22)
        Me.num_Kmm2BitZ.Maximum = New Decimal(New Integer() {30000, 0, 0, 0})
        Me.num_Kmm2BitZ.Minimum = New Decimal(New Integer() {1, 0, 0, 327680})
        Me.num_Kmm2BitZ.Name = "num_Kmm2BitZ"
        Me.num_Kmm2BitZ.Size = New System.Drawing.Size(111, 22)
        Me.num_Kmm2BitZ.TabIndex = 18
        Me.num_Kmm2BitZ.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbl_max95Z
        '
        Me.lbl_max95Z.Location = New System.Drawing.Point(190, 76)
        Me.lbl_max95Z.Name = "lbl_max95Z"
        Me.lbl_max95Z.Size = New System.Drawing.Size(30, 20)
        Me.lbl_max95Z.TabIndex = 27
        Me.lbl_max95Z.Values.Text = "100"
        '
        'KryptonLabel26
        '
        Me.KryptonLabel26.Location = New System.Drawing.Point(6, 48)
        Me.KryptonLabel26.Name = "KryptonLabel26"
        Me.KryptonLabel26.Size = New System.Drawing.Size(144, 20)
        Me.KryptonLabel26.TabIndex = 24
        Me.KryptonLabel26.Values.Text = "Dimensione Max Z (mm)"
        '
        'KryptonLabel24
        '
        Me.KryptonLabel24.Location = New System.Drawing.Point(6, 74)
        Me.KryptonLabel24.Name = "KryptonLabel24"
        Me.KryptonLabel24.Size = New System.Drawing.Size(171, 20)
        Me.KryptonLabel24.TabIndex = 26
        Me.KryptonLabel24.Values.Text = "Dimensione Max Z 95% (mm)"
        '
        'lbl_MaxZ
        '
        Me.lbl_MaxZ.Location = New System.Drawing.Point(190, 50)
        Me.lbl_MaxZ.Name = "lbl_MaxZ"
        Me.lbl_MaxZ.Size = New System.Drawing.Size(30, 20)
        Me.lbl_MaxZ.TabIndex = 25
        Me.lbl_MaxZ.Values.Text = "100"
        '
        'Tab_grafica
        '
        Me.Tab_grafica.Controls.Add(Me.KryptonPanel4)
        Me.Tab_grafica.Location = New System.Drawing.Point(4, 22)
        Me.Tab_grafica.Name = "Tab_grafica"
        Me.Tab_grafica.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab_grafica.Size = New System.Drawing.Size(958, 490)
        Me.Tab_grafica.TabIndex = 1
        Me.Tab_grafica.Text = "Grafica"
        Me.Tab_grafica.UseVisualStyleBackColor = True
        '
        'KryptonPanel4
        '
        Me.KryptonPanel4.Controls.Add(Me.KryptonLabel17)
        Me.KryptonPanel4.Controls.Add(Me.GroupBox4)
        Me.KryptonPanel4.Controls.Add(Me.num_Kmm2Pix)
        Me.KryptonPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonPanel4.Location = New System.Drawing.Point(3, 3)
        Me.KryptonPanel4.Name = "KryptonPanel4"
        Me.KryptonPanel4.Size = New System.Drawing.Size(952, 484)
        Me.KryptonPanel4.TabIndex = 32
        '
        'KryptonLabel17
        '
        Me.KryptonLabel17.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel17.Location = New System.Drawing.Point(11, 5)
        Me.KryptonLabel17.Name = "KryptonLabel17"
        Me.KryptonLabel17.Size = New System.Drawing.Size(129, 20)
        Me.KryptonLabel17.TabIndex = 27
        Me.KryptonLabel17.Values.Text = "Costante mm To Pixel"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.col_Sfondo)
        Me.GroupBox4.Controls.Add(Me.KryptonLabel20)
        Me.GroupBox4.Controls.Add(Me.Col_AssiXY)
        Me.GroupBox4.Controls.Add(Me.col_AngoliBoundingBox)
        Me.GroupBox4.Controls.Add(Me.KryptonLabel13)
        Me.GroupBox4.Controls.Add(Me.KryptonLabel14)
        Me.GroupBox4.Controls.Add(Me.KryptonLabel15)
        Me.GroupBox4.Controls.Add(Me.KryptonLabel16)
        Me.GroupBox4.Controls.Add(Me.col_ObjBoundSelected)
        Me.GroupBox4.Controls.Add(Me.col_ObjBound)
        Me.GroupBox4.Location = New System.Drawing.Point(11, 31)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(360, 232)
        Me.GroupBox4.TabIndex = 31
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Colori Grafica"
        '
        'col_Sfondo
        '
        Me.col_Sfondo.Location = New System.Drawing.Point(215, 19)
        Me.col_Sfondo.Name = "col_Sfondo"
        Me.col_Sfondo.SchemeThemes = ComponentFactory.Krypton.Toolkit.ColorScheme.None
        Me.col_Sfondo.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.col_Sfondo.Size = New System.Drawing.Size(139, 32)
        Me.col_Sfondo.StateCommon.Back.Color1 = System.Drawing.Color.White
        Me.col_Sfondo.StateCommon.Back.Color2 = System.Drawing.Color.Black
        Me.col_Sfondo.StateCommon.Back.ColorStyle = ComponentFactory.Krypton.Toolkit.PaletteColorStyle.GlassTrackingFull
        Me.col_Sfondo.TabIndex = 32
        Me.col_Sfondo.Values.Text = ""
        Me.col_Sfondo.VisibleNoColor = False
        Me.col_Sfondo.VisibleThemes = False
        '
        'KryptonLabel20
        '
        Me.KryptonLabel20.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel20.Location = New System.Drawing.Point(120, 20)
        Me.KryptonLabel20.Name = "KryptonLabel20"
        Me.KryptonLabel20.Size = New System.Drawing.Size(89, 20)
        Me.KryptonLabel20.TabIndex = 31
        Me.KryptonLabel20.Values.Text = "Colore Sfondo"
        '
        'Col_AssiXY
        '
        Me.Col_AssiXY.Location = New System.Drawing.Point(215, 57)
        Me.Col_AssiXY.Name = "Col_AssiXY"
        Me.Col_AssiXY.SchemeThemes = ComponentFactory.Krypton.Toolkit.ColorScheme.None
        Me.Col_AssiXY.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.Col_AssiXY.Size = New System.Drawing.Size(139, 32)
        Me.Col_AssiXY.StateCommon.Back.Color1 = System.Drawing.Color.White
        Me.Col_AssiXY.StateCommon.Back.Color2 = System.Drawing.Color.Black
        Me.Col_AssiXY.StateCommon.Back.ColorStyle = ComponentFactory.Krypton.Toolkit.PaletteColorStyle.GlassTrackingFull
        Me.Col_AssiXY.TabIndex = 22
        Me.Col_AssiXY.Values.Text = ""
        Me.Col_AssiXY.VisibleNoColor = False
        Me.Col_AssiXY.VisibleThemes = False
        '
        'col_AngoliBoundingBox
        '
        Me.col_AngoliBoundingBox.Location = New System.Drawing.Point(215, 177)
        Me.col_AngoliBoundingBox.Name = "col_AngoliBoundingBox"
        Me.col_AngoliBoundingBox.SchemeThemes = ComponentFactory.Krypton.Toolkit.ColorScheme.None
        Me.col_AngoliBoundingBox.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.col_AngoliBoundingBox.Size = New System.Drawing.Size(139, 32)
        Me.col_AngoliBoundingBox.StateCommon.Back.Color1 = System.Drawing.Color.White
        Me.col_AngoliBoundingBox.StateCommon.Back.Color2 = System.Drawing.Color.Black
        Me.col_AngoliBoundingBox.StateCommon.Back.ColorStyle = ComponentFactory.Krypton.Toolkit.PaletteColorStyle.GlassTrackingFull
        Me.col_AngoliBoundingBox.TabIndex = 30
        Me.col_AngoliBoundingBox.Values.Text = ""
        Me.col_AngoliBoundingBox.VisibleNoColor = False
        Me.col_AngoliBoundingBox.VisibleThemes = False
        '
        'KryptonLabel13
        '
        Me.KryptonLabel13.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel13.Location = New System.Drawing.Point(120, 58)
        Me.KryptonLabel13.Name = "KryptonLabel13"
        Me.KryptonLabel13.Size = New System.Drawing.Size(89, 20)
        Me.KryptonLabel13.TabIndex = 18
        Me.KryptonLabel13.Values.Text = "Colore Assi XY"
        '
        'KryptonLabel14
        '
        Me.KryptonLabel14.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel14.Location = New System.Drawing.Point(6, 97)
        Me.KryptonLabel14.Name = "KryptonLabel14"
        Me.KryptonLabel14.Size = New System.Drawing.Size(203, 20)
        Me.KryptonLabel14.TabIndex = 19
        Me.KryptonLabel14.Values.Text = "Bounding Box Oggetto Selezionato"
        '
        'KryptonLabel15
        '
        Me.KryptonLabel15.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel15.Location = New System.Drawing.Point(77, 137)
        Me.KryptonLabel15.Name = "KryptonLabel15"
        Me.KryptonLabel15.Size = New System.Drawing.Size(132, 20)
        Me.KryptonLabel15.TabIndex = 20
        Me.KryptonLabel15.Values.Text = "Bounding Box Oggetti"
        '
        'KryptonLabel16
        '
        Me.KryptonLabel16.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel16.Location = New System.Drawing.Point(87, 177)
        Me.KryptonLabel16.Name = "KryptonLabel16"
        Me.KryptonLabel16.Size = New System.Drawing.Size(122, 20)
        Me.KryptonLabel16.TabIndex = 21
        Me.KryptonLabel16.Values.Text = "Angoli BoundingBox"
        '
        'col_ObjBoundSelected
        '
        Me.col_ObjBoundSelected.Location = New System.Drawing.Point(215, 97)
        Me.col_ObjBoundSelected.Name = "col_ObjBoundSelected"
        Me.col_ObjBoundSelected.SchemeThemes = ComponentFactory.Krypton.Toolkit.ColorScheme.None
        Me.col_ObjBoundSelected.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.col_ObjBoundSelected.Size = New System.Drawing.Size(139, 32)
        Me.col_ObjBoundSelected.StateCommon.Back.Color1 = System.Drawing.Color.White
        Me.col_ObjBoundSelected.StateCommon.Back.Color2 = System.Drawing.Color.Black
        Me.col_ObjBoundSelected.StateCommon.Back.ColorStyle = ComponentFactory.Krypton.Toolkit.PaletteColorStyle.GlassTrackingFull
        Me.col_ObjBoundSelected.TabIndex = 23
        Me.col_ObjBoundSelected.Values.Text = ""
        Me.col_ObjBoundSelected.VisibleNoColor = False
        Me.col_ObjBoundSelected.VisibleThemes = False
        '
        'col_ObjBound
        '
        Me.col_ObjBound.Location = New System.Drawing.Point(215, 137)
        Me.col_ObjBound.Name = "col_ObjBound"
        Me.col_ObjBound.SchemeThemes = ComponentFactory.Krypton.Toolkit.ColorScheme.None
        Me.col_ObjBound.SelectedRect = New System.Drawing.Rectangle(0, 0, 16, 16)
        Me.col_ObjBound.Size = New System.Drawing.Size(139, 32)
        Me.col_ObjBound.StateCommon.Back.Color1 = System.Drawing.Color.White
        Me.col_ObjBound.StateCommon.Back.Color2 = System.Drawing.Color.Black
        Me.col_ObjBound.StateCommon.Back.ColorStyle = ComponentFactory.Krypton.Toolkit.PaletteColorStyle.GlassTrackingFull
        Me.col_ObjBound.TabIndex = 24
        Me.col_ObjBound.Values.Text = ""
        Me.col_ObjBound.VisibleNoColor = False
        Me.col_ObjBound.VisibleThemes = False
        '
        'num_Kmm2Pix
        '
        Me.num_Kmm2Pix.DecimalPlaces = 3
        Me.num_Kmm2Pix.Location = New System.Drawing.Point(143, 3)
        Me.num_Kmm2Pix.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.num_Kmm2Pix.Name = "num_Kmm2Pix"
        Me.num_Kmm2Pix.Size = New System.Drawing.Size(64, 22)
        Me.num_Kmm2Pix.TabIndex = 26
        Me.num_Kmm2Pix.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Tab_ProfMarcatura
        '
        Me.Tab_ProfMarcatura.Controls.Add(Me.KryptonPanel3)
        Me.Tab_ProfMarcatura.Location = New System.Drawing.Point(4, 22)
        Me.Tab_ProfMarcatura.Name = "Tab_ProfMarcatura"
        Me.Tab_ProfMarcatura.Size = New System.Drawing.Size(958, 490)
        Me.Tab_ProfMarcatura.TabIndex = 4
        Me.Tab_ProfMarcatura.Text = "Configurazione Profilo Marcatura"
        Me.Tab_ProfMarcatura.UseVisualStyleBackColor = True
        '
        'KryptonPanel3
        '
        Me.KryptonPanel3.Controls.Add(Me.GroupBox9)
        Me.KryptonPanel3.Controls.Add(Me.GroupBox8)
        Me.KryptonPanel3.Controls.Add(Me.GroupBox7)
        Me.KryptonPanel3.Controls.Add(Me.GroupBox6)
        Me.KryptonPanel3.Controls.Add(Me.GroupBox5)
        Me.KryptonPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonPanel3.Location = New System.Drawing.Point(0, 0)
        Me.KryptonPanel3.Name = "KryptonPanel3"
        Me.KryptonPanel3.Size = New System.Drawing.Size(958, 490)
        Me.KryptonPanel3.TabIndex = 30
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.num_PeriodoDefault)
        Me.GroupBox9.Controls.Add(Me.KryptonLabel54)
        Me.GroupBox9.Controls.Add(Me.KryptonLabel55)
        Me.GroupBox9.Controls.Add(Me.num_PotenzaDefault)
        Me.GroupBox9.Location = New System.Drawing.Point(8, 230)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(291, 151)
        Me.GroupBox9.TabIndex = 56
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Default Nuovi Oggetti"
        '
        'num_PeriodoDefault
        '
        Me.num_PeriodoDefault.DecimalPlaces = 3
        Me.num_PeriodoDefault.Location = New System.Drawing.Point(169, 19)
        Me.num_PeriodoDefault.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.num_PeriodoDefault.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.num_PeriodoDefault.Name = "num_PeriodoDefault"
        Me.num_PeriodoDefault.Size = New System.Drawing.Size(62, 22)
        Me.num_PeriodoDefault.TabIndex = 52
        Me.num_PeriodoDefault.Value = New Decimal(New Integer() {1, 0, 0, 196608})
        '
        'KryptonLabel54
        '
        Me.KryptonLabel54.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel54.Location = New System.Drawing.Point(6, 19)
        Me.KryptonLabel54.Name = "KryptonLabel54"
        Me.KryptonLabel54.Size = New System.Drawing.Size(157, 20)
        Me.KryptonLabel54.TabIndex = 53
        Me.KryptonLabel54.Values.Text = "Periodo Nuovi Oggetti (µs)"
        '
        'KryptonLabel55
        '
        Me.KryptonLabel55.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel55.Location = New System.Drawing.Point(6, 45)
        Me.KryptonLabel55.Name = "KryptonLabel55"
        Me.KryptonLabel55.Size = New System.Drawing.Size(156, 20)
        Me.KryptonLabel55.TabIndex = 54
        Me.KryptonLabel55.Values.Text = "Potenza Nuovi Oggetti (%)"
        '
        'num_PotenzaDefault
        '
        Me.num_PotenzaDefault.DecimalPlaces = 2
        Me.num_PotenzaDefault.Location = New System.Drawing.Point(169, 45)
        Me.num_PotenzaDefault.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_PotenzaDefault.Name = "num_PotenzaDefault"
        Me.num_PotenzaDefault.Size = New System.Drawing.Size(62, 22)
        Me.num_PotenzaDefault.TabIndex = 55
        Me.num_PotenzaDefault.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.num_variJumpLength)
        Me.GroupBox8.Controls.Add(Me.KryptonLabel58)
        Me.GroupBox8.Controls.Add(Me.num_variJumpDelay)
        Me.GroupBox8.Controls.Add(Me.KryptonLabel57)
        Me.GroupBox8.Controls.Add(Me.chk_variPolyDelay)
        Me.GroupBox8.Controls.Add(Me.KryptonLabel56)
        Me.GroupBox8.Controls.Add(Me.num_polyDelay)
        Me.GroupBox8.Controls.Add(Me.num_jumpDelay)
        Me.GroupBox8.Controls.Add(Me.KryptonLabel52)
        Me.GroupBox8.Controls.Add(Me.num_markDelay)
        Me.GroupBox8.Controls.Add(Me.KryptonLabel53)
        Me.GroupBox8.Location = New System.Drawing.Point(308, 192)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(291, 189)
        Me.GroupBox8.TabIndex = 55
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Default Vector Delay"
        '
        'num_variJumpLength
        '
        Me.num_variJumpLength.Location = New System.Drawing.Point(207, 155)
        Me.num_variJumpLength.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.num_variJumpLength.Name = "num_variJumpLength"
        Me.num_variJumpLength.Size = New System.Drawing.Size(62, 22)
        Me.num_variJumpLength.TabIndex = 61
        '
        'KryptonLabel58
        '
        Me.KryptonLabel58.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel58.Location = New System.Drawing.Point(10, 155)
        Me.KryptonLabel58.Name = "KryptonLabel58"
        Me.KryptonLabel58.Size = New System.Drawing.Size(191, 20)
        Me.KryptonLabel58.TabIndex = 62
        Me.KryptonLabel58.Values.Text = "Variable Jump Length Limit (mm)"
        '
        'num_variJumpDelay
        '
        Me.num_variJumpDelay.Location = New System.Drawing.Point(208, 127)
        Me.num_variJumpDelay.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.num_variJumpDelay.Name = "num_variJumpDelay"
        Me.num_variJumpDelay.Size = New System.Drawing.Size(62, 22)
        Me.num_variJumpDelay.TabIndex = 59
        '
        'KryptonLabel57
        '
        Me.KryptonLabel57.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel57.Location = New System.Drawing.Point(11, 129)
        Me.KryptonLabel57.Name = "KryptonLabel57"
        Me.KryptonLabel57.Size = New System.Drawing.Size(200, 20)
        Me.KryptonLabel57.TabIndex = 60
        Me.KryptonLabel57.Values.Text = "Variable Jump Minimum Delay (ns)"
        '
        'chk_variPolyDelay
        '
        Me.chk_variPolyDelay.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chk_variPolyDelay.Location = New System.Drawing.Point(18, 103)
        Me.chk_variPolyDelay.Name = "chk_variPolyDelay"
        Me.chk_variPolyDelay.Size = New System.Drawing.Size(150, 20)
        Me.chk_variPolyDelay.TabIndex = 58
        Me.chk_variPolyDelay.Text = "Variable Polygon Delay"
        Me.chk_variPolyDelay.Values.Text = "Variable Polygon Delay"
        '
        'KryptonLabel56
        '
        Me.KryptonLabel56.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel56.Location = New System.Drawing.Point(11, 77)
        Me.KryptonLabel56.Name = "KryptonLabel56"
        Me.KryptonLabel56.Size = New System.Drawing.Size(112, 20)
        Me.KryptonLabel56.TabIndex = 57
        Me.KryptonLabel56.Values.Text = "Polygon Delay (µs)"
        '
        'num_polyDelay
        '
        Me.num_polyDelay.Location = New System.Drawing.Point(129, 77)
        Me.num_polyDelay.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.num_polyDelay.Name = "num_polyDelay"
        Me.num_polyDelay.Size = New System.Drawing.Size(62, 22)
        Me.num_polyDelay.TabIndex = 56
        '
        'num_jumpDelay
        '
        Me.num_jumpDelay.Location = New System.Drawing.Point(129, 23)
        Me.num_jumpDelay.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.num_jumpDelay.Name = "num_jumpDelay"
        Me.num_jumpDelay.Size = New System.Drawing.Size(62, 22)
        Me.num_jumpDelay.TabIndex = 48
        '
        'KryptonLabel52
        '
        Me.KryptonLabel52.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel52.Location = New System.Drawing.Point(11, 49)
        Me.KryptonLabel52.Name = "KryptonLabel52"
        Me.KryptonLabel52.Size = New System.Drawing.Size(95, 20)
        Me.KryptonLabel52.TabIndex = 50
        Me.KryptonLabel52.Values.Text = "Mark Delay (µs)"
        '
        'num_markDelay
        '
        Me.num_markDelay.Location = New System.Drawing.Point(129, 49)
        Me.num_markDelay.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.num_markDelay.Name = "num_markDelay"
        Me.num_markDelay.Size = New System.Drawing.Size(62, 22)
        Me.num_markDelay.TabIndex = 49
        '
        'KryptonLabel53
        '
        Me.KryptonLabel53.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel53.Location = New System.Drawing.Point(11, 23)
        Me.KryptonLabel53.Name = "KryptonLabel53"
    End Sub

End Class
