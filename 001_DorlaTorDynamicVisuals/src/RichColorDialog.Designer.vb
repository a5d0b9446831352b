<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RichColorDialog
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel50 = New System.Windows.Forms.Panel()
        Me.Panel51 = New System.Windows.Forms.Panel()
        Me.Panel52 = New System.Windows.Forms.Panel()
        Me.Panel53 = New System.Windows.Forms.Panel()
        Me.Panel54 = New System.Windows.Forms.Panel()
        Me.Panel55 = New System.Windows.Forms.Panel()
        Me.Panel56 = New System.Windows.Forms.Panel()
        Me.Panel57 = New System.Windows.Forms.Panel()
        Me.Panel58 = New System.Windows.Forms.Panel()
        Me.Panel59 = New System.Windows.Forms.Panel()
        Me.Panel60 = New System.Windows.Forms.Panel()
        Me.Panel61 = New System.Windows.Forms.Panel()
        Me.Panel62 = New System.Windows.Forms.Panel()
        Me.Panel63 = New System.Windows.Forms.Panel()
        Me.Panel64 = New System.Windows.Forms.Panel()
        Me.Panel65 = New System.Windows.Forms.Panel()
        Me.Panel34 = New System.Windows.Forms.Panel()
        Me.Panel35 = New System.Windows.Forms.Panel()
        Me.Panel36 = New System.Windows.Forms.Panel()
        Me.Panel37 = New System.Windows.Forms.Panel()
        Me.Panel38 = New System.Windows.Forms.Panel()
        Me.Panel39 = New System.Windows.Forms.Panel()
        Me.Panel40 = New System.Windows.Forms.Panel()
        Me.Panel41 = New System.Windows.Forms.Panel()
        Me.Panel42 = New System.Windows.Forms.Panel()
        Me.Panel43 = New System.Windows.Forms.Panel()
        Me.Panel44 = New System.Windows.Forms.Panel()
        Me.Panel45 = New System.Windows.Forms.Panel()
        Me.Panel46 = New System.Windows.Forms.Panel()
        Me.Panel47 = New System.Windows.Forms.Panel()
        Me.Panel48 = New System.Windows.Forms.Panel()
        Me.Panel49 = New System.Windows.Forms.Panel()
        Me.Panel26 = New System.Windows.Forms.Panel()
        Me.Panel27 = New System.Windows.Forms.Panel()
        Me.Panel28 = New System.Windows.Forms.Panel()
        Me.Panel29 = New System.Windows.Forms.Panel()
        Me.Panel30 = New System.Windows.Forms.Panel()
        Me.Panel31 = New System.Windows.Forms.Panel()
        Me.Panel32 = New System.Windows.Forms.Panel()
        Me.Panel33 = New System.Windows.Forms.Panel()
        Me.Panel18 = New System.Windows.Forms.Panel()
        Me.Panel19 = New System.Windows.Forms.Panel()
        Me.Panel20 = New System.Windows.Forms.Panel()
        Me.Panel21 = New System.Windows.Forms.Panel()
        Me.Panel22 = New System.Windows.Forms.Panel()
        Me.Panel23 = New System.Windows.Forms.Panel()
        Me.Panel24 = New System.Windows.Forms.Panel()
        Me.Panel25 = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ColorPanel = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(72, 277)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel50)
        Me.Panel1.Controls.Add(Me.Panel51)
        Me.Panel1.Controls.Add(Me.Panel52)
        Me.Panel1.Controls.Add(Me.Panel53)
        Me.Panel1.Controls.Add(Me.Panel54)
        Me.Panel1.Controls.Add(Me.Panel55)
        Me.Panel1.Controls.Add(Me.Panel56)
        Me.Panel1.Controls.Add(Me.Panel57)
        Me.Panel1.Controls.Add(Me.Panel58)
        Me.Panel1.Controls.Add(Me.Panel59)
        Me.Panel1.Controls.Add(Me.Panel60)
        Me.Panel1.Controls.Add(Me.Panel61)
        Me.Panel1.Controls.Add(Me.Panel62)
        Me.Panel1.Controls.Add(Me.Panel63)
        Me.Panel1.Controls.Add(Me.Panel64)
        Me.Panel1.Controls.Add(Me.Panel65)
        Me.Panel1.Controls.Add(Me.Panel34)
        Me.Panel1.Controls.Add(Me.Panel35)
        Me.Panel1.Controls.Add(Me.Panel36)
        Me.Panel1.Controls.Add(Me.Panel37)
        Me.Panel1.Controls.Add(Me.Panel38)
        Me.Panel1.Controls.Add(Me.Panel39)
        Me.Panel1.Controls.Add(Me.Panel40)
        Me.Panel1.Controls.Add(Me.Panel41)
        Me.Panel1.Controls.Add(Me.Panel42)
        Me.Panel1.Controls.Add(Me.Panel43)
        Me.Panel1.Controls.Add(Me.Panel44)
        Me.Panel1.Controls.Add(Me.Panel45)
        Me.Panel1.Controls.Add(Me.Panel46)
        Me.Panel1.Controls.Add(Me.Panel47)
        Me.Panel1.Controls.Add(Me.Panel48)
        Me.Panel1.Controls.Add(Me.Panel49)
        Me.Panel1.Controls.Add(Me.Panel26)
        Me.Panel1.Controls.Add(Me.Panel27)
        Me.Panel1.Controls.Add(Me.Panel28)
        Me.Panel1.Controls.Add(Me.Panel29)
        Me.Panel1.Controls.Add(Me.Panel30)
        Me.Panel1.Controls.Add(Me.Panel31)
        Me.Panel1.Controls.Add(Me.Panel32)
        Me.Panel1.Controls.Add(Me.Panel33)
        Me.Panel1.Controls.Add(Me.Panel18)
        Me.Panel1.Controls.Add(Me.Panel19)
        Me.Panel1.Controls.Add(Me.Panel20)
        Me.Panel1.Controls.Add(Me.Panel21)
        Me.Panel1.Controls.Add(Me.Panel22)
        Me.Panel1.Controls.Add(Me.Panel23)
        Me.Panel1.Controls.Add(Me.Panel24)
        Me.Panel1.Controls.Add(Me.Panel25)
        Me.Panel1.Controls.Add(Me.Panel10)
        Me.Panel1.Controls.Add(Me.Panel11)
        Me.Panel1.Controls.Add(Me.Panel12)
        Me.Panel1.Controls.Add(Me.Panel13)
        Me.Panel1.Controls.Add(Me.Panel14)
        Me.Panel1.Controls.Add(Me.Panel15)
        Me.Panel1.Controls.Add(Me.Panel16)
        Me.Panel1.Controls.Add(Me.Panel17)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.Panel7)
        Me.Panel1.Controls.Add(Me.Panel8)
        Me.Panel1.Controls.Add(Me.Panel9)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(206, 216)
        Me.Panel1.TabIndex = 1
        '
        'Panel50
        '
        Me.Panel50.BackColor = System.Drawing.Color.FromArgb(CType(CType(76, Byte), Integer), CType(CType(17, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.Panel50.Location = New System.Drawing.Point(178, 188)
        Me.Panel50.Name = "Panel50"
        Me.Panel50.Size = New System.Drawing.Size(24, 24)
        Me.Panel50.TabIndex = 65
        '
        'Panel51
        '
        Me.Panel51.BackColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(18, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.Panel51.Location = New System.Drawing.Point(153, 188)
        Me.Panel51.Name = "Panel51"
        Me.Panel51.Size = New System.Drawing.Size(24, 24)
        Me.Panel51.TabIndex = 64
        '
        'Panel52
        '
        Me.Panel52.BackColor = System.Drawing.Color.FromArgb(CType(CType(7, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.Panel52.Location = New System.Drawing.Point(128, 188)
        Me.Panel52.Name = "Panel52"
        Me.Panel52.Size = New System.Drawing.Size(24, 24)
        Me.Panel52.TabIndex = 63
        '
        'Panel53
        '
        Me.Panel53.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(52, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.Panel53.Location = New System.Drawing.Point(103, 188)
        Me.Panel53.Name = "Panel53"
        Me.Panel53.Size = New System.Drawing.Size(24, 24)
        Me.Panel53.TabIndex = 62
        '
        'Panel54
        '
        Me.Panel54.BackColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(78, Byte), Integer), CType(CType(19, Byte), Integer))
        Me.Panel54.Location = New System.Drawing.Point(78, 188)
        Me.Panel54.Name = "Panel54"
        Me.Panel54.Size = New System.Drawing.Size(24, 24)
        Me.Panel54.TabIndex = 61
        '
        'Panel55
        '
        Me.Panel55.BackColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Panel55.Location = New System.Drawing.Point(53, 188)
        Me.Panel55.Name = "Panel55"
        Me.Panel55.Size = New System.Drawing.Size(24, 24)
        Me.Panel55.TabIndex = 60
        '
        'Panel56
        '
        Me.Panel56.BackColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(4, Byte), Integer))
        Me.Panel56.Location = New System.Drawing.Point(28, 188)
        Me.Panel56.Name = "Panel56"
        Me.Panel56.Size = New System.Drawing.Size(24, 24)
        Me.Panel56.TabIndex = 59
        '
        'Panel57
        '
        Me.Panel57.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Panel57.Location = New System.Drawing.Point(3, 188)
        Me.Panel57.Name = "Panel57"
        Me.Panel57.Size = New System.Drawing.Size(24, 24)
        Me.Panel57.TabIndex = 58
        '
        'Panel58
        '
        Me.Panel58.BackColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(27, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.Panel58.Location = New System.Drawing.Point(178, 163)
        Me.Panel58.Name = "Panel58"
        Me.Panel58.Size = New System.Drawing.Size(24, 24)
        Me.Panel58.TabIndex = 57
        '
        'Panel59
        '
        Me.Panel59.BackColor = System.Drawing.Color.FromArgb(CType(CType(53, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(117, Byte), Integer))
        Me.Panel59.Location = New System.Drawing.Point(153, 163)
        Me.Panel59.Name = "Panel59"
        Me.Panel59.Size = New System.Drawing.Size(24, 24)
        Me.Panel59.TabIndex = 56
        '
        'Panel60
        '
        Me.Panel60.BackColor = System.Drawing.Color.FromArgb(CType(CType(11, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(148, Byte), Integer))
        Me.Panel60.Location = New System.Drawing.Point(128, 163)
        Me.Panel60.Name = "Panel60"
        Me.Panel60.Size = New System.Drawing.Size(24, 24)
        Me.Panel60.TabIndex = 55
        '
        'Panel61
        '
        Me.Panel61.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(79, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.Panel61.Location = New System.Drawing.Point(103, 163)
        Me.Panel61.Name = "Panel61"
        Me.Panel61.Size = New System.Drawing.Size(24, 24)
        Me.Panel61.TabIndex = 54
        '
        'Panel62
        '
        Me.Panel62.BackColor = System.Drawing.Color.FromArgb(CType(CType(56, Byte), Integer), CType(CType(118, Byte), Integer), CType(CType(29, Byte), Integer))
        Me.Panel62.Location = New System.Drawing.Point(78, 163)
        Me.Panel62.Name = "Panel62"
        Me.Panel62.Size = New System.Drawing.Size(24, 24)
        Me.Panel62.TabIndex = 53
        '
        'Panel63
        '
        Me.Panel63.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Panel63.Location = New System.Drawing.Point(53, 163)
        Me.Panel63.Name = "Panel63"
        Me.Panel63.Size = New System.Drawing.Size(24, 24)
        Me.Panel63.TabIndex = 52
        '
        'Panel64
        '
        Me.Panel64.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(6, Byte), Integer))
        Me.Panel64.Location = New System.Drawing.Point(28, 163)
        Me.Panel64.Name = "Panel64"
        Me.Panel64.Size = New System.Drawing.Size(24, 24)
        Me.Panel64.TabIndex = 51
        '
        'Panel65
        '
        Me.Panel65.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Panel65.Location = New System.Drawing.Point(3, 163)
        Me.Panel65.Name = "Panel65"
        Me.Panel65.Size = New System.Drawing.Size(24, 24)
        Me.Panel65.TabIndex = 50
        '
        'Panel34
        '
        Me.Panel34.BackColor = System.Drawing.Color.FromArgb(CType(CType(166, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(121, Byte), Integer))
        Me.Panel34.Location = New System.Drawing.Point(178, 138)
        Me.Panel34.Name = "Panel34"
        Me.Panel34.Size = New System.Drawing.Size(24, 24)
        Me.Panel34.TabIndex = 49
        '
        'Panel35
        '
        Me.Panel35.BackColor = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(78, Byte), Integer), CType(CType(167, Byte), Integer))
        Me.Panel35.Location = New System.Drawing.Point(153, 138)
        Me.Panel35.Name = "Panel35"
        Me.Panel35.Size = New System.Drawing.Size(24, 24)
        Me.Panel35.TabIndex = 48
        '
        'Panel36
        '
        Me.Panel36.BackColor = System.Drawing.Color.FromArgb(CType(CType(61, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.Panel36.Location = New System.Drawing.Point(128, 138)
        Me.Panel36.Name = "Panel36"
        Me.Panel36.Size = New System.Drawing.Size(24, 24)
        Me.Panel36.TabIndex = 47
        '
        'Panel37
        '
        Me.Panel37.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(129, Byte), Integer), CType(CType(142, Byte), Integer))
        Me.Panel37.Location = New System.Drawing.Point(103, 138)
        Me.Panel37.Name = "Panel37"
        Me.Panel37.Size = New System.Drawing.Size(24, 24)
        Me.Panel37.TabIndex = 46
        '
        'Panel38
        '
        Me.Panel38.BackColor = System.Drawing.Color.FromArgb(CType(CType(106, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.Panel38.Location = New System.Drawing.Point(78, 138)
        Me.Panel38.Name = "Panel38"
        Me.Panel38.Size = New System.Drawing.Size(24, 24)
        Me.Panel38.TabIndex = 45
        '
        'Panel39
        '
        Me.Panel39.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.Panel39.Location = New System.Drawing.Point(53, 138)
        Me.Panel39.Name = "Panel39"
        Me.Panel39.Size = New System.Drawing.Size(24, 24)
        Me.Panel39.TabIndex = 44
        '
        'Panel40
        '
        Me.Panel40.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(145, Byte), Integer), CType(CType(56, Byte), Integer))
        Me.Panel40.Location = New System.Drawing.Point(28, 138)
        Me.Panel40.Name = "Panel40"
        Me.Panel40.Size = New System.Drawing.Size(24, 24)
        Me.Panel40.TabIndex = 43
        '
        'Panel41
        '
        Me.Panel41.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Panel41.Location = New System.Drawing.Point(3, 138)
        Me.Panel41.Name = "Panel41"
        Me.Panel41.Size = New System.Drawing.Size(24, 24)
        Me.Panel41.TabIndex = 42
        '
        'Panel42
        '
        Me.Panel42.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.Panel42.Location = New System.Drawing.Point(178, 113)
        Me.Panel42.Name = "Panel42"
        Me.Panel42.Size = New System.Drawing.Size(24, 24)
        Me.Panel42.TabIndex = 41
        '
        'Panel43
        '
        Me.Panel43.BackColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(124, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.Panel43.Location = New System.Drawing.Point(153, 113)
        Me.Panel43.Name = "Panel43"
        Me.Panel43.Size = New System.Drawing.Size(24, 24)
        Me.Panel43.TabIndex = 40
        '
        'Panel44
        '
        Me.Panel44.BackColor = System.Drawing.Color.FromArgb(CType(CType(111, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.Panel44.Location = New System.Drawing.Point(128, 113)
        Me.Panel44.Name = "Panel44"
        Me.Panel44.Size = New System.Drawing.Size(24, 24)
        Me.Panel44.TabIndex = 39
        '
        'Panel45
        '
        Me.Panel45.BackColor = System.Drawing.Color.FromArgb(CType(CType(118, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Panel45.Location = New System.Drawing.Point(103, 113)
        Me.Panel45.Name = "Panel45"
        Me.Panel45.Size = New System.Drawing.Size(24, 24)
        Me.Panel45.TabIndex = 38
        '
        'Panel46
        '
        Me.Panel46.BackColor = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.Panel46.Location = New System.Drawing.Point(78, 113)
        Me.Panel46.Name = "Panel46"
        Me.Panel46.Size = New System.Drawing.Size(24, 24)
        Me.Panel46.TabIndex = 37
        '
        'Panel47
        '
        Me.Panel47.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.Panel47.Location = New System.Drawing.Point(53, 113)
        Me.Panel47.Name = "Panel47"
        Me.Panel47.Size = New System.Drawing.Size(24, 24)
        Me.Panel47.TabIndex = 36
        '
        'Panel48
        '
        Me.Panel48.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.Panel48.Location = New System.Drawing.Point(28, 113)
        Me.Panel48.Name = "Panel48"
        Me.Panel48.Size = New System.Drawing.Size(24, 24)
        Me.Panel48.TabIndex = 35
        '
        'Panel49
        '
        Me.Panel49.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.Panel49.Location = New System.Drawing.Point(3, 113)
        Me.Panel49.Name = "Panel49"
        Me.Panel49.Size = New System.Drawing.Size(24, 24)
        Me.Panel49.TabIndex = 34
        '
        'Panel26
        '
        Me.Panel26.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(189, Byte), Integer))
        Me.Panel26.Location = New System.Drawing.Point(178, 88)
        Me.Panel26.Name = "Panel26"
        Me.Panel26.Size = New System.Drawing.Size(24, 24)
        Me.Panel26.TabIndex = 33
        '
        'Panel27
        '
        Me.Panel27.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(167, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.Panel27.Location = New System.Drawing.Point(153, 88)
        Me.Panel27.Name = "Panel27"
        Me.Panel27.Size = New System.Drawing.Size(24, 24)
        Me.Panel27.TabIndex = 32
        '
        'Panel28
        '
        Me.Panel28.BackColor = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Panel28.Location = New System.Drawing.Point(128, 88)
        Me.Panel28.Name = "Panel28"
        Me.Panel28.Size = New System.Drawing.Size(24, 24)
        Me.Panel28.TabIndex = 31
        '
        'Panel29
        '
        Me.Panel29.BackColor = System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.Panel29.Location = New System.Drawing.Point(103, 88)
        Me.Panel29.Name = "Panel29"
        Me.Panel29.Size = New System.Drawing.Size(24, 24)
        Me.Panel29.TabIndex = 30
        '
        'Panel30
        '
        Me.Panel30.BackColor = System.Drawing.Color.FromArgb(CType(CType(182, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.Panel30.Location = New System.Drawing.Point(78, 88)
        Me.Panel30.Name = "Panel30"
        Me.Panel30.Size = New System.Drawing.Size(24, 24)
        Me.Panel30.TabIndex = 29
        '
        'Panel31
        '
        Me.Panel31.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Panel31.Location = New System.Drawing.Point(53, 88)
        Me.Panel31.Name = "Panel31"
        Me.Panel31.Size = New System.Drawing.Size(24, 24)
        Me.Panel31.TabIndex = 28
        '
        'Panel32
        '
        Me.Panel32.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.Panel32.Location = New System.Drawing.Point(28, 88)
        Me.Panel32.Name = "Panel32"
        Me.Panel32.Size = New System.Drawing.Size(24, 24)
        Me.Panel32.TabIndex = 27
        '
        'Panel33
        '
        Me.Panel33.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Panel33.Location = New System.Drawing.Point(3, 88)
        Me.Panel33.Name = "Panel33"
        Me.Panel33.Size = New System.Drawing.Size(24, 24)
        Me.Panel33.TabIndex = 26
        '
        'Panel18
        '
        Me.Panel18.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.Panel18.Location = New System.Drawing.Point(178, 63)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(24, 24)
        Me.Panel18.TabIndex = 25
        '
        'Panel19
        '
        Me.Panel19.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.Panel19.Location = New System.Drawing.Point(153, 63)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(24, 24)
        Me.Panel19.TabIndex = 24
        '
        'Panel20
        '
        Me.Panel20.BackColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel20.Location = New System.Drawing.Point(128, 63)
        Me.Panel20.Name = "Panel20"
        Me.Panel20.Size = New System.Drawing.Size(24, 24)
        Me.Panel20.TabIndex = 23
        '
        'Panel21
        '
        Me.Panel21.BackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.Panel21.Location = New System.Drawing.Point(103, 63)
        Me.Panel21.Name = "Panel21"
        Me.Panel21.Size = New System.Drawing.Size(24, 24)
        Me.Panel21.TabIndex = 22
        '
        'Panel22
        '
        Me.Panel22.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.Panel22.Location = New System.Drawing.Point(78, 63)
        Me.Panel22.Name = "Panel22"
        Me.Panel22.Size = New System.Drawing.Size(24, 24)
        Me.Panel22.TabIndex = 21
        '
        'Panel23
        '
        Me.Panel23.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.Panel23.Location = New System.Drawing.Point(53, 63)
        Me.Panel23.Name = "Panel23"
        Me.Panel23.Size = New System.Drawing.Size(24, 24)
        Me.Panel23.TabIndex = 20
        '
        'Panel24
        '
        Me.Panel24.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.Panel24.Location = New System.Drawing.Point(28, 63)
        Me.Panel24.Name = "Panel24"
        Me.Panel24.Size = New System.Drawing.Size(24, 24)
        Me.Panel24.TabIndex = 19
        '
        'Panel25
        '
        Me.Panel25.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.Panel25.Location = New System.Drawing.Point(3, 63)
        Me.Panel25.Name = "Panel25"
        Me.Panel25.Size = New System.Drawing.Size(24, 24)
        Me.Panel25.TabIndex = 18
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.Fuchsia
        Me.Panel10.Location = New System.Drawing.Point(178, 33)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(24, 24)
        Me.Panel10.TabIndex = 17
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel11.Location = New System.Drawing.Point(153, 33)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(24, 24)
        Me.Panel11.TabIndex = 16
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.Color.Blue
        Me.Panel12.Location = New System.Drawing.Point(128, 33)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(24, 24)
        Me.Panel12.TabIndex = 15
        '
        'Panel13
        '
        Me.Panel13.BackColor = System.Drawing.Color.Cyan
        Me.Panel13.Location = New System.Drawing.Point(103, 33)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(24, 24)
        Me.Panel13.TabIndex = 14
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.Color.Lime
        Me.Panel14.Location = New System.Drawing.Point(78, 33)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(24, 24)
        Me.Panel14.TabIndex = 13
        '
        'Panel15
        '
        Me.Panel15.BackColor = System.Drawing.Color.Yellow
        Me.Panel15.Location = New System.Drawing.Point(53, 33)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(24, 24)
        Me.Panel15.TabIndex = 12
        '
        'Panel16
        '
        Me.Panel16.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Panel16.Location = New System.Drawing.Point(28, 33)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(24, 24)
        Me.Panel16.TabIndex = 11
        '
        'Panel17
        '
        Me.Panel17.BackColor = System.Drawing.Color.Red
        Me.Panel17.Location = New System.Drawing.Point(3, 33)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(24, 24)
        Me.Panel17.TabIndex = 10
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.White
        Me.Panel6.Location = New System.Drawing.Point(178, 3)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(24, 24)
        Me.Panel6.TabIndex = 9
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel7.Location = New System.Drawing.Point(153, 3)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(24, 24)
        Me.Panel7.TabIndex = 8
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.Panel8.Location = New System.Drawing.Point(128, 3)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(24, 24)
        Me.Panel8.TabIndex = 7
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.Panel9.Location = New System.Drawing.Point(103, 3)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(24, 24)
        Me.Panel9.TabIndex = 6
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Panel4.Location = New System.Drawing.Point(78, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(24, 24)
        Me.Panel4.TabIndex = 5
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.Panel5.Location = New System.Drawing.Point(53, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(24, 24)
        Me.Panel5.TabIndex = 4
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Panel3.Location = New System.Drawing.Point(28, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(24, 24)
        Me.Panel3.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(24, 24)
        Me.Panel2.TabIndex = 2
        '
        'ColorPanel
        '
        Me.ColorPanel.Location = New System.Drawing.Point(12, 234)
        Me.ColorPanel.Name = "ColorPanel"
        Me.ColorPanel.Size = New System.Drawing.Size(206, 37)
        Me.ColorPanel.TabIndex = 2
        '
        'RichColorDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(230, 318)
        Me.Controls.Add(Me.ColorPanel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RichColorDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Color Picker"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel50 As System.Windows.Forms.Panel
    Friend WithEvents Panel51 As System.Windows.Forms.Panel
    Friend WithEvents Panel52 As System.Windows.Forms.Panel
    Friend WithEvents Panel53 As System.Windows.Forms.Panel
    Friend WithEvents Panel54 As System.Windows.Forms.Panel
    Friend WithEvents Panel55 As System.Windows.Forms.Panel
    Friend WithEvents Panel56 As System.Windows.Forms.Panel
    Friend WithEvents Panel57 As System.Windows.Forms.Panel
    Friend WithEvents Panel58 As System.Windows.Forms.Panel
    Friend WithEvents Panel59 As System.Windows.Forms.Panel
    Friend WithEvents Panel60 As System.Windows.Forms.Panel
    Friend WithEvents Panel61 As System.Windows.Forms.Panel
    Friend WithEvents Panel62 As System.Windows.Forms.Panel
    Friend WithEvents Panel63 As System.Windows.Forms.Panel
    Friend WithEvents Panel64 As System.Windows.Forms.Panel
    Friend WithEvents Panel65 As System.Windows.Forms.Panel
    Friend WithEvents Panel34 As System.Windows.Forms.Panel
    Friend WithEvents Panel35 As System.Windows.Forms.Panel
    Friend WithEvents Panel36 As System.Windows.Forms.Panel
    Friend WithEvents Panel37 As System.Windows.Forms.Panel
    Friend WithEvents Panel38 As System.Windows.Forms.Panel
    Friend WithEvents Panel39 As System.Windows.Forms.Panel
    Friend WithEvents Panel40 As System.Windows.Forms.Panel
    Friend WithEvents Panel41 As System.Windows.Forms.Panel
    Friend WithEvents Panel42 As System.Windows.Forms.Panel
    Friend WithEvents Panel43 As System.Windows.Forms.Panel
    Friend WithEvents Panel44 As System.Windows.Forms.Panel
    Friend WithEvents Panel45 As System.Windows.Forms.Panel
    Friend WithEvents Panel46 As System.Windows.Forms.Panel
    Friend WithEvents Panel47 As System.Windows.Forms.Panel
    Friend WithEvents Panel48 As System.Windows.Forms.Panel
    Friend WithEvents Panel49 As System.Windows.Forms.Panel
    Friend WithEvents Panel26 As System.Windows.Forms.Panel
    Friend WithEvents Panel27 As System.Windows.Forms.Panel
    Friend WithEvents Panel28 As System.Windows.Forms.Panel
    Friend WithEvents Panel29 As System.Windows.Forms.Panel
    Friend WithEvents Panel30 As System.Windows.Forms.Panel
    Friend WithEvents Panel31 As System.Windows.Forms.Panel
    Friend WithEvents Panel32 As System.Windows.Forms.Panel
    Friend WithEvents Panel33 As System.Windows.Forms.Panel
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents Panel19 As System.Windows.Forms.Panel
    Friend WithEvents Panel20 As System.Windows.Forms.Panel
    Friend WithEvents Panel21 As System.Windows.Forms.Panel
    Friend WithEvents Panel22 As System.Windows.Forms.Panel
    Friend WithEvents Panel23 As System.Windows.Forms.Panel
    Friend WithEvents Panel24 As System.Windows.Forms.Panel
    Friend WithEvents Panel25 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ColorPanel As System.Windows.Forms.Panel

End Class
