Partial Public Class ProcessViewerForm
    Private WithEvents lvwProcs As System.Windows.Forms.ListView
    Private WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents lvwThreads As System.Windows.Forms.ListView

    Sub Dispose()
        MyBase.Dispose()
        components.Dispose()
    End Sub

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private components As System.ComponentModel.Container
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lvwThreads = New System.Windows.Forms.ListView()
        Me.lvwProcs = New System.Windows.Forms.ListView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()

        '
        'lvwThreads
        '
        Me.lvwThreads.Location = New System.Drawing.Point(9, 17)
        Me.lvwThreads.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwThreads.MultiSelect = False
        Me.lvwThreads.Size = New System.Drawing.Size(518, 176)
        Me.lvwThreads.FullRowSelect = True
        Me.lvwThreads.View = System.Windows.Forms.View.Details
        Me.lvwThreads.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwThreads.LabelWrap = False
        Me.lvwThreads.TabIndex = 0
        '
        'lvwProcs
        '
        Me.lvwProcs.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwProcs.MultiSelect = False
        Me.lvwProcs.Size = New System.Drawing.Size(540, 200)
        Me.lvwProcs.FullRowSelect = True
        Me.lvwProcs.View = System.Windows.Forms.View.Details
        Me.lvwProcs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwProcs.LabelWrap = False
        Me.lvwProcs.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(2, 202)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.GroupBox1.Text = "Threads:"
        Me.GroupBox1.Size = New System.Drawing.Size(539, 199)
        '
        'ProcessViewerForm
        '
        Me.Text = "Enumerate Processes"
        Me.MaximizeBox = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.ClientSize = New System.Drawing.Size(542, 400)
        Me.GroupBox1.Controls.Add(Me.lvwThreads)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lvwProcs)

    End Sub
#End Region

End Class
