Partial Class ArabicDate
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtYear As System.Windows.Forms.TextBox
    Friend WithEvents PanelDate As System.Windows.Forms.Panel
    Friend WithEvents txtManth As System.Windows.Forms.TextBox
    Friend WithEvents Lab1 As System.Windows.Forms.Label
    Friend WithEvents Lab2 As System.Windows.Forms.Label
    Friend WithEvents txtDay As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.PanelDate = New System.Windows.Forms.Panel
        Me.Lab1 = New System.Windows.Forms.Label
        Me.Lab2 = New System.Windows.Forms.Label
        Me.txtYear = New System.Windows.Forms.TextBox
        Me.txtManth = New System.Windows.Forms.TextBox
        Me.txtDay = New System.Windows.Forms.TextBox
        Me.PanelDate.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelDate
        '
        Me.PanelDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelDate.Controls.Add(Me.Lab1)
        Me.PanelDate.Controls.Add(Me.Lab2)
        Me.PanelDate.Controls.Add(Me.txtYear)
        Me.PanelDate.Controls.Add(Me.txtManth)
        Me.PanelDate.Controls.Add(Me.txtDay)
        Me.PanelDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelDate.Location = New System.Drawing.Point(0, 0)
        Me.PanelDate.Name = "PanelDate"
        Me.PanelDate.Size = New System.Drawing.Size(96, 20)
        Me.PanelDate.TabIndex = 22
        '
        'Lab1
        '
        Me.Lab1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab1.AutoSize = True
        Me.Lab1.Location = New System.Drawing.Point(60, 2)
        Me.Lab1.Name = "Lab1"
        Me.Lab1.Size = New System.Drawing.Size(11, 13)
        Me.Lab1.TabIndex = 24
        Me.Lab1.Text = "/"
        Me.Lab1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab2
        '
        Me.Lab2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab2.AutoSize = True
        Me.Lab2.Location = New System.Drawing.Point(29, 2)
        Me.Lab2.Name = "Lab2"
        Me.Lab2.Size = New System.Drawing.Size(11, 13)
        Me.Lab2.TabIndex = 23
        Me.Lab2.Text = "/"
        Me.Lab2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtYear
        '
        Me.txtYear.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtYear.BackColor = System.Drawing.SystemColors.Window
        Me.txtYear.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYear.Location = New System.Drawing.Point(2, 2)
        Me.txtYear.MaxLength = 4
        Me.txtYear.Name = "txtYear"
        Me.txtYear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtYear.Size = New System.Drawing.Size(26, 13)
        Me.txtYear.TabIndex = 2
        Me.txtYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtManth
        '
        Me.txtManth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtManth.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtManth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtManth.Location = New System.Drawing.Point(38, 2)
        Me.txtManth.MaxLength = 2
        Me.txtManth.Name = "txtManth"
        Me.txtManth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtManth.Size = New System.Drawing.Size(20, 13)
        Me.txtManth.TabIndex = 1
        Me.txtManth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDay
        '
        Me.txtDay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDay.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDay.Location = New System.Drawing.Point(69, 2)
        Me.txtDay.MaxLength = 2
        Me.txtDay.Name = "txtDay"
        Me.txtDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDay.Size = New System.Drawing.Size(20, 13)
        Me.txtDay.TabIndex = 0
        Me.txtDay.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ArabicDate
        '
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.PanelDate)
        Me.Name = "ArabicDate"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Size = New System.Drawing.Size(96, 20)
        Me.PanelDate.ResumeLayout(False)
        Me.PanelDate.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
