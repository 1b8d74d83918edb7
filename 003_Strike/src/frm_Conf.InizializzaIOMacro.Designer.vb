Partial Class frm_Conf
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()

        '
        'Flag_Interlock3
        '
        Me.Flag_Interlock3.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock3.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Interlock3.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock3.TabIndex = 30
        Me.Flag_Interlock3.Values.Text = "Interlock 3"
        '
        'Flag_Interlock1
        '
        Me.Flag_Interlock1.Location = New System.Drawing.Point(20, 53)
        Me.Flag_Interlock1.Name = "Flag_Interlock1"
        Me.Flag_Interlock1.Size = New System.Drawing.Size(105, 25)
        Me.Flag_Interlock1.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock1.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Interlock1.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock1.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Interlock1.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock1.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Interlock1.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Interlock1.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock1.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_Interlock1.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_Interlock1.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Interlock1.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock1.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Interlock1.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock1.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Interlock1.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Interlock1.TabIndex = 29
        Me.Flag_Interlock1.Values.Text = "Interlock 1"
        '
        'KryptonHeader1
        '
        Me.KryptonHeader1.AutoSize = False
        Me.KryptonHeader1.Location = New System.Drawing.Point(256, 14)
        Me.KryptonHeader1.Name = "KryptonHeader1"
        Me.KryptonHeader1.Size = New System.Drawing.Size(216, 33)
        Me.KryptonHeader1.TabIndex = 28
        Me.KryptonHeader1.Values.Description = ""
        Me.KryptonHeader1.Values.Heading = "OUTPUT"
        Me.KryptonHeader1.Values.Image = Nothing
        '
        'Flag_MarkInProgress
        '
        Me.Flag_MarkInProgress.Location = New System.Drawing.Point(367, 131)
        Me.Flag_MarkInProgress.Name = "Flag_MarkInProgress"
        Me.Flag_MarkInProgress.Size = New System.Drawing.Size(105, 25)
        Me.Flag_MarkInProgress.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_MarkInProgress.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_MarkInProgress.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_MarkInProgress.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_MarkInProgress.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_MarkInProgress.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_MarkInProgress.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_MarkInProgress.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_MarkInProgress.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_MarkInProgress.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_MarkInProgress.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_MarkInProgress.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_MarkInProgress.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_MarkInProgress.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_MarkInProgress.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_MarkInProgress.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_MarkInProgress.TabIndex = 27
        Me.Flag_MarkInProgress.Values.Text = "Mark In Progress"
        '
        'Flag_Errore
        '
        Me.Flag_Errore.Location = New System.Drawing.Point(367, 79)
        Me.Flag_Errore.Name = "Flag_Errore"
        Me.Flag_Errore.Size = New System.Drawing.Size(105, 25)
        Me.Flag_Errore.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Errore.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Errore.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Errore.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Errore.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Errore.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Errore.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Errore.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Errore.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_Errore.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_Errore.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Errore.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Errore.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Errore.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Errore.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Errore.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Errore.TabIndex = 26
        Me.Flag_Errore.Values.Text = "Errore"
        '
        'Flag_JobActive
        '
        Me.Flag_JobActive.Location = New System.Drawing.Point(367, 105)
        Me.Flag_JobActive.Name = "Flag_JobActive"
        Me.Flag_JobActive.Size = New System.Drawing.Size(105, 25)
        Me.Flag_JobActive.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_JobActive.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_JobActive.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_JobActive.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_JobActive.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_JobActive.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_JobActive.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_JobActive.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_JobActive.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_JobActive.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_JobActive.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_JobActive.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_JobActive.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_JobActive.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_JobActive.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_JobActive.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_JobActive.TabIndex = 25
        Me.Flag_JobActive.Values.Text = "Job Active"
        '
        'Flag_Busy
        '
        Me.Flag_Busy.Location = New System.Drawing.Point(367, 53)
        Me.Flag_Busy.Name = "Flag_Busy"
        Me.Flag_Busy.Size = New System.Drawing.Size(105, 25)
        Me.Flag_Busy.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Busy.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Busy.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Busy.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Busy.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Busy.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_Busy.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Busy.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Busy.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_Busy.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_Busy.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Busy.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Busy.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Busy.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Busy.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_Busy.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_Busy.TabIndex = 24
        Me.Flag_Busy.Values.Text = "Busy"
        '
        'Flag_UserOut4
        '
        Me.Flag_UserOut4.Location = New System.Drawing.Point(256, 131)
        Me.Flag_UserOut4.Name = "Flag_UserOut4"
        Me.Flag_UserOut4.Size = New System.Drawing.Size(105, 25)
        Me.Flag_UserOut4.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut4.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserOut4.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut4.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserOut4.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut4.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserOut4.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserOut4.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut4.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_UserOut4.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_UserOut4.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserOut4.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut4.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserOut4.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut4.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserOut4.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut4.TabIndex = 23
        Me.Flag_UserOut4.Values.Text = "User OUT 4"
        '
        'Flag_UserOut2
        '
        Me.Flag_UserOut2.Location = New System.Drawing.Point(256, 79)
        Me.Flag_UserOut2.Name = "Flag_UserOut2"
        Me.Flag_UserOut2.Size = New System.Drawing.Size(105, 25)
        Me.Flag_UserOut2.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut2.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserOut2.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut2.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserOut2.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut2.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserOut2.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserOut2.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut2.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_UserOut2.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_UserOut2.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserOut2.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut2.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserOut2.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut2.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserOut2.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut2.TabIndex = 22
        Me.Flag_UserOut2.Values.Text = "User OUT 2"
        '
        'Flag_UserOut3
        '
        Me.Flag_UserOut3.Location = New System.Drawing.Point(256, 105)
        Me.Flag_UserOut3.Name = "Flag_UserOut3"
        Me.Flag_UserOut3.Size = New System.Drawing.Size(105, 25)
        Me.Flag_UserOut3.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut3.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserOut3.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut3.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserOut3.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut3.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserOut3.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserOut3.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut3.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_UserOut3.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_UserOut3.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserOut3.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut3.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserOut3.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut3.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserOut3.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut3.TabIndex = 21
        Me.Flag_UserOut3.Values.Text = "User OUT 3"
        '
        'Flag_UserOut1
        '
        Me.Flag_UserOut1.Location = New System.Drawing.Point(256, 53)
        Me.Flag_UserOut1.Name = "Flag_UserOut1"
        Me.Flag_UserOut1.Size = New System.Drawing.Size(105, 25)
        Me.Flag_UserOut1.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut1.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserOut1.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut1.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserOut1.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut1.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Flag_UserOut1.StateCommon.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserOut1.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut1.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Flag_UserOut1.StateDisabled.Back.Color2 = System.Drawing.Color.Gray
        Me.Flag_UserOut1.StateNormal.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserOut1.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut1.StatePressed.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserOut1.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut1.StateTracking.Back.Color1 = System.Drawing.Color.Red
        Me.Flag_UserOut1.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Flag_UserOut1.TabIndex = 20
        Me.Flag_UserOut1.Values.Text = "User OUT 1"
        '
        'Tab_Macro
        '
        Me.Tab_Macro.Controls.Add(Me.KryptonPanel1)
        Me.Tab_Macro.Location = New System.Drawing.Point(4, 22)
        Me.Tab_Macro.Name = "Tab_Macro"
        Me.Tab_Macro.Size = New System.Drawing.Size(958, 490)
        Me.Tab_Macro.TabIndex = 6
        Me.Tab_Macro.Text = "Macro"
        Me.Tab_Macro.UseVisualStyleBackColor = True
        '
        'KryptonPanel1
        '
        Me.KryptonPanel1.Controls.Add(Me.KryptonHeader5)
        Me.KryptonPanel1.Controls.Add(Me.chk_Mcr_OnInterrupt)
        Me.KryptonPanel1.Controls.Add(Me.chk_Mcr_SpegniMacchina)
        Me.KryptonPanel1.Controls.Add(Me.KryptonHeader4)
        Me.KryptonPanel1.Controls.Add(Me.chk_Mcr_AccendiMacchina)
        Me.KryptonPanel1.Controls.Add(Me.chk_Mcr_PrimaMark)
        Me.KryptonPanel1.Controls.Add(Me.chk_Mcr_PrimaLayer)
        Me.KryptonPanel1.Controls.Add(Me.chk_Mcr_PrimaConnessione)
        Me.KryptonPanel1.Controls.Add(Me.chk_Mcr_DopoJob)
        Me.KryptonPanel1.Controls.Add(Me.chk_Mcr_DopoConnessione)
        Me.KryptonPanel1.Controls.Add(Me.chk_Mcr_DopoLayer)
        Me.KryptonPanel1.Controls.Add(Me.KryptonHeader3)
        Me.KryptonPanel1.Controls.Add(Me.chk_Mcr_PrimaJob)
        Me.KryptonPanel1.Controls.Add(Me.chk_Mcr_PrimaDisconnessione)
        Me.KryptonPanel1.Controls.Add(Me.chk_Mcr_PrimaObj)
        Me.KryptonPanel1.Controls.Add(Me.chk_Mcr_DopoMark)
        Me.KryptonPanel1.Controls.Add(Me.chk_Mcr_DopoDisconnessione)
        Me.KryptonPanel1.Controls.Add(Me.chk_Mcr_DopoObj)
        Me.KryptonPanel1.Controls.Add(Me.btn_compila)
        Me.KryptonPanel1.Controls.Add(Me.btn_SalvaMacro)
        Me.KryptonPanel1.Controls.Add(Me.txt_Macro)
        Me.KryptonPanel1.Controls.Add(Me.List_error)
        Me.KryptonPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonPanel1.Location = New System.Drawing.Point(0, 0)
        Me.KryptonPanel1.Name = "KryptonPanel1"
        Me.KryptonPanel1.Size = New System.Drawing.Size(958, 490)
        Me.KryptonPanel1.TabIndex = 8
        '
        'KryptonHeader5
        '
        Me.KryptonHeader5.AutoSize = False
        Me.KryptonHeader5.HeaderStyle = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.KryptonHeader5.Location = New System.Drawing.Point(3, 379)
        Me.KryptonHeader5.Name = "KryptonHeader5"
        Me.KryptonHeader5.Size = New System.Drawing.Size(161, 28)
        Me.KryptonHeader5.TabIndex = 24
        Me.KryptonHeader5.Values.Description = ""
        Me.KryptonHeader5.Values.Heading = "Gestione"
        Me.KryptonHeader5.Values.Image = Nothing
        '
        'chk_Mcr_OnInterrupt
        '
        Me.chk_Mcr_OnInterrupt.Location = New System.Drawing.Point(10, 413)
        Me.chk_Mcr_OnInterrupt.Name = "chk_Mcr_OnInterrupt"
        Me.chk_Mcr_OnInterrupt.Size = New System.Drawing.Size(90, 20)
        Me.chk_Mcr_OnInterrupt.TabIndex = 14
        Me.chk_Mcr_OnInterrupt.Values.Text = "On Interrupt"
        '
        'chk_Mcr_SpegniMacchina
        '
        Me.chk_Mcr_SpegniMacchina.Location = New System.Drawing.Point(10, 464)
        Me.chk_Mcr_SpegniMacchina.Name = "chk_Mcr_SpegniMacchina"
        Me.chk_Mcr_SpegniMacchina.Size = New System.Drawing.Size(116, 20)
        Me.chk_Mcr_SpegniMacchina.TabIndex = 20
        Me.chk_Mcr_SpegniMacchina.Values.Text = "Spegni Macchina"
        '
        'KryptonHeader4
        '
        Me.KryptonHeader4.AutoSize = False
        Me.KryptonHeader4.HeaderStyle = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.KryptonHeader4.Location = New System.Drawing.Point(3, 137)
        Me.KryptonHeader4.Name = "KryptonHeader4"
        Me.KryptonHeader4.Size = New System.Drawing.Size(161, 28)
        Me.KryptonHeader4.TabIndex = 23
        Me.KryptonHeader4.Values.Description = ""
        Me.KryptonHeader4.Values.Heading = "Esecuzione"
        Me.KryptonHeader4.Values.Image = Nothing
        '
        'chk_Mcr_AccendiMacchina
        '
        Me.chk_Mcr_AccendiMacchina.Location = New System.Drawing.Point(10, 438)
        Me.chk_Mcr_AccendiMacchina.Name = "chk_Mcr_AccendiMacchina"
        Me.chk_Mcr_AccendiMacchina.Size = New System.Drawing.Size(121, 20)
        Me.chk_Mcr_AccendiMacchina.TabIndex = 19
        Me.chk_Mcr_AccendiMacchina.Values.Text = "Accendi Macchina"
        '
        'chk_Mcr_PrimaMark
        '
        Me.chk_Mcr_PrimaMark.Location = New System.Drawing.Point(10, 171)
        Me.chk_Mcr_PrimaMark.Name = "chk_Mcr_PrimaMark"
        Me.chk_Mcr_PrimaMark.Size = New System.Drawing.Size(85, 20)
        Me.chk_Mcr_PrimaMark.TabIndex = 12
        Me.chk_Mcr_PrimaMark.Values.Text = "Prima Mark"
        '
        'chk_Mcr_PrimaLayer
        '
        Me.chk_Mcr_PrimaLayer.Location = New System.Drawing.Point(10, 275)
        Me.chk_Mcr_PrimaLayer.Name = "chk_Mcr_PrimaLayer"
        Me.chk_Mcr_PrimaLayer.Size = New System.Drawing.Size(86, 20)
        Me.chk_Mcr_PrimaLayer.TabIndex = 4
        Me.chk_Mcr_PrimaLayer.Values.Text = "Prima Layer"
        '
        'chk_Mcr_PrimaConnessione
        '
        Me.chk_Mcr_PrimaConnessione.Checked = True
        Me.chk_Mcr_PrimaConnessione.Location = New System.Drawing.Point(10, 33)
        Me.chk_Mcr_PrimaConnessione.Name = "chk_Mcr_PrimaConnessione"
        Me.chk_Mcr_PrimaConnessione.Size = New System.Drawing.Size(127, 20)
        Me.chk_Mcr_PrimaConnessione.TabIndex = 0
        Me.chk_Mcr_PrimaConnessione.Values.Text = "Prima Connessione"
        '
        'chk_Mcr_DopoJob
        '
        Me.chk_Mcr_DopoJob.Location = New System.Drawing.Point(10, 249)
        Me.chk_Mcr_DopoJob.Name = "chk_Mcr_DopoJob"
        Me.chk_Mcr_DopoJob.Size = New System.Drawing.Size(75, 20)
        Me.chk_Mcr_DopoJob.TabIndex = 3
        Me.chk_Mcr_DopoJob.Values.Text = "Dopo Job"
        '
        'chk_Mcr_DopoConnessione
        '
        Me.chk_Mcr_DopoConnessione.Location = New System.Drawing.Point(10, 59)
        Me.chk_Mcr_DopoConnessione.Name = "chk_Mcr_DopoConnessione"
        Me.chk_Mcr_DopoConnessione.Size = New System.Drawing.Size(126, 20)
        Me.chk_Mcr_DopoConnessione.TabIndex = 1
        Me.chk_Mcr_DopoConnessione.Values.Text = "Dopo Connessione"
        '
        'chk_Mcr_DopoLayer
        '
        Me.chk_Mcr_DopoLayer.Location = New System.Drawing.Point(10, 301)
        Me.chk_Mcr_DopoLayer.Name = "chk_Mcr_DopoLayer"
        Me.chk_Mcr_DopoLayer.Size = New System.Drawing.Size(85, 20)
        Me.chk_Mcr_DopoLayer.TabIndex = 5
        Me.chk_Mcr_DopoLayer.Values.Text = "Dopo Layer"
        '
        'KryptonHeader3
        '
        Me.KryptonHeader3.AutoSize = False
        Me.KryptonHeader3.HeaderStyle = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.KryptonHeader3.Location = New System.Drawing.Point(3, 3)
        Me.KryptonHeader3.Name = "KryptonHeader3"
        Me.KryptonHeader3.Size = New System.Drawing.Size(161, 28)
        Me.KryptonHeader3.TabIndex = 22
        Me.KryptonHeader3.Values.Description = ""
        Me.KryptonHeader3.Values.Heading = "Connessione"
        Me.KryptonHeader3.Values.Image = Nothing
        '
        'chk_Mcr_PrimaJob
        '
        Me.chk_Mcr_PrimaJob.Location = New System.Drawing.Point(10, 223)
        Me.chk_Mcr_PrimaJob.Name = "chk_Mcr_PrimaJob"
        Me.chk_Mcr_PrimaJob.Size = New System.Drawing.Size(76, 20)
        Me.chk_Mcr_PrimaJob.TabIndex = 2
        Me.chk_Mcr_PrimaJob.Values.Text = "Prima Job"
        '
        'chk_Mcr_PrimaDisconnessione
        '
        Me.chk_Mcr_PrimaDisconnessione.Location = New System.Drawing.Point(10, 85)
        Me.chk_Mcr_PrimaDisconnessione.Name = "chk_Mcr_PrimaDisconnessione"
        Me.chk_Mcr_PrimaDisconnessione.Size = New System.Drawing.Size(142, 20)
        Me.chk_Mcr_PrimaDisconnessione.TabIndex = 9
        Me.chk_Mcr_PrimaDisconnessione.Values.Text = "Prima Disconnessione"
        '
        'chk_Mcr_PrimaObj
        '
        Me.chk_Mcr_PrimaObj.Location = New System.Drawing.Point(10, 327)
        Me.chk_Mcr_PrimaObj.Name = "chk_Mcr_PrimaObj"
        Me.chk_Mcr_PrimaObj.Size = New System.Drawing.Size(77, 20)
        Me.chk_Mcr_PrimaObj.TabIndex = 6
        Me.chk_Mcr_PrimaObj.Values.Text = "Prima Obj"
        '
        'chk_Mcr_DopoMark
        '
        Me.chk_Mcr_DopoMark.Location = New System.Drawing.Point(10, 197)
        Me.chk_Mcr_DopoMark.Name = "chk_Mcr_DopoMark"
        Me.chk_Mcr_DopoMark.Size = New System.Drawing.Size(84, 20)
        Me.chk_Mcr_DopoMark.TabIndex = 13
        Me.chk_Mcr_DopoMark.Values.Text = "Dopo Mark"
        '
        'chk_Mcr_DopoDisconnessione
        '
        Me.chk_Mcr_DopoDisconnessione.Location = New System.Drawing.Point(10, 111)
        Me.chk_Mcr_DopoDisconnessione.Name = "chk_Mcr_DopoDisconnessione"
        Me.chk_Mcr_DopoDisconnessione.Size = New System.Drawing.Size(141, 20)
        Me.chk_Mcr_DopoDisconnessione.TabIndex = 10
        Me.chk_Mcr_DopoDisconnessione.Values.Text = "Dopo Disconnessione"
        '
        'chk_Mcr_DopoObj
        '
        Me.chk_Mcr_DopoObj.Location = New System.Drawing.Point(10, 353)
        Me.chk_Mcr_DopoObj.Name = "chk_Mcr_DopoObj"
        Me.chk_Mcr_DopoObj.Size = New System.Drawing.Size(76, 20)
        Me.chk_Mcr_DopoObj.TabIndex = 7
        Me.chk_Mcr_DopoObj.Values.Text = "Dopo Obj"
        '
        'btn_compila
        '
        Me.btn_compila.Location = New System.Drawing.Point(683, 413)
        Me.btn_compila.Name = "btn_compila"
        Me.btn_compila.Size = New System.Drawing.Size(115, 37)
        Me.btn_compila.TabIndex = 15
        Me.btn_compila.Values.Text = "Compila"
        '
        'btn_SalvaMacro
        '
        Me.btn_SalvaMacro.Location = New System.Drawing.Point(683, 450)
        Me.btn_SalvaMacro.Name = "btn_SalvaMacro"
        Me.btn_SalvaMacro.Size = New System.Drawing.Size(115, 37)
        Me.btn_SalvaMacro.TabIndex = 11
        Me.btn_SalvaMacro.Values.Text = "Salva Macro"
        '
        'txt_Macro
        '
        Me.txt_Macro.Location = New System.Drawing.Point(170, 12)
        Me.txt_Macro.Name = "txt_Macro"
        Me.txt_Macro.Size = New System.Drawing.Size(628, 399)
        Me.txt_Macro.TabIndex = 8
        Me.txt_Macro.Text = ""
        '
        'List_error
        '
        Me.List_error.Location = New System.Drawing.Point(170, 415)
        Me.List_error.Name = "List_error"
        Me.List_error.Size = New System.Drawing.Size(496, 72)
        Me.List_error.TabIndex = 16
        '
        'KryptonManager
        '
        KryptonManager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.SparkleBlue
        '
        'KryptonLabel46
        '
        Me.KryptonLabel46.Location = New System.Drawing.Point(6, 19)
        Me.KryptonLabel46.Name = "KryptonLabel46"
        Me.KryptonLabel46.Size = New System.Drawing.Size(136, 20)
        Me.KryptonLabel46.TabIndex = 15
        Me.KryptonLabel46.Values.Text = "Costante bit To mm XY"
        '
        'KryptonNumericUpDown1
        '
        Me.KryptonNumericUpDown1.DecimalPlaces = 5
        Me.KryptonNumericUpDown1.Location = New System.Drawing.Point(142, 19)
        Me.KryptonNumericUpDown1.Maximum = New Decimal(New Integer() {30000, 0, 0, 0})
        Me.KryptonNumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 327680})
        Me.KryptonNumericUpDown1.Name = "KryptonNumericUpDown1"
        Me.KryptonNumericUpDown1.Size = New System.Drawing.Size(110, 19)
        Me.KryptonNumericUpDown1.TabIndex = 4
        Me.KryptonNumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'KryptonLabel47
        '
        Me.KryptonLabel47.Location = New System.Drawing.Point(6, 45)
        Me.KryptonLabel47.Name = "KryptonLabel47"
        Me.KryptonLabel47.Size = New System.Drawing.Size(151, 20)
        Me.KryptonLabel47.TabIndex = 19
        Me.KryptonLabel47.Values.Text = "Dimensione Max XY (mm)"
        '
        'KryptonLabel48
        '
        Me.KryptonLabel48.Location = New System.Drawing.Point(190, 73)
        Me.KryptonLabel48.Name = "KryptonLabel48"
        Me.KryptonLabel48.Size = New System.Drawing.Size(30, 20)
        Me.KryptonLabel48.TabIndex = 23
        Me.KryptonLabel48.Values.Text = "100"
        '
        'KryptonLabel49
        '
        Me.KryptonLabel49.Location = New System.Drawing.Point(190, 47)
        Me.KryptonLabel49.Name = "KryptonLabel49"
        Me.KryptonLabel49.Size = New System.Drawing.Size(30, 20)
        Me.KryptonLabel49.TabIndex = 21
        Me.KryptonLabel49.Values.Text = "100"
        '
        'KryptonLabel50
        '
        Me.KryptonLabel50.Location = New System.Drawing.Point(6, 71)
        Me.KryptonLabel50.Name = "KryptonLabel50"
        Me.KryptonLabel50.Size = New System.Drawing.Size(178, 20)
        Me.KryptonLabel50.TabIndex = 22
        Me.KryptonLabel50.Values.Text = "Dimensione Max XY 95% (mm)"
        '
        'btn_Salva
        '
        Me.btn_Salva.Location = New System.Drawing.Point(815, 520)
        Me.btn_Salva.Name = "btn_Salva"
        Me.btn_Salva.Size = New System.Drawing.Size(144, 37)
        Me.btn_Salva.TabIndex = 2
        Me.btn_Salva.Values.Text = "Salva Tutto"
        '
        'frm_Conf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(965, 560)
        Me.Controls.Add(Me.Panel)
        Me.Name = "frm_Conf"
        Me.Text = "Configurazione Macchina"
        CType(Me.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel.ResumeLayout(False)
        Me.Tab_Impostazioni.ResumeLayout(False)
        Me.Tab_Connessione.ResumeLayout(False)
        CType(Me.KryptonPanel6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel6.ResumeLayout(False)
        Me.KryptonPanel6.PerformLayout()
        Me.Tab_ConfigLaser.ResumeLayout(False)
        Me.Tab_ConfigLaser.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab_ConfigFocale.ResumeLayout(False)
        CType(Me.KryptonPanel5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel5.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Tab_grafica.ResumeLayout(False)
        CType(Me.KryptonPanel4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel4.ResumeLayout(False)
        Me.KryptonPanel4.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Tab_ProfMarcatura.ResumeLayout(False)
        CType(Me.KryptonPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel3.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.com_TriggerStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.com_ModoStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.KryptonSeparator2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KryptonSeparator1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab_IO.ResumeLayout(False)
        CType(Me.grp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp.ResumeLayout(False)
        Me.grp.PerformLayout()
        CType(Me.list_MapInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel_IO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_IO.ResumeLayout(False)
        Me.Tab_Macro.ResumeLayout(False)
        CType(Me.KryptonPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel1.ResumeLayout(False)
        Me.KryptonPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
