<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.panelSelect = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstDXFs = New System.Windows.Forms.ListBox()
        Me.picNext = New System.Windows.Forms.PictureBox()
        Me.picBack = New System.Windows.Forms.PictureBox()
        Me.panelOptions = New System.Windows.Forms.Panel()
        Me.chkPoints = New System.Windows.Forms.CheckBox()
        Me.chkPolyLines = New System.Windows.Forms.CheckBox()
        Me.chkNodes = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PanelProgress = New System.Windows.Forms.Panel()
        Me.lblResults = New System.Windows.Forms.Label()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.lblProgressTitle = New System.Windows.Forms.Label()
        Me.picSplash = New System.Windows.Forms.PictureBox()
        Me.TimerStart = New System.Windows.Forms.Timer()
        Me.chkJFL = New System.Windows.Forms.CheckBox()
        Me.chkCircles = New System.Windows.Forms.CheckBox()
        Me.panelSelect.SuspendLayout()
        Me.panelOptions.SuspendLayout()
        Me.PanelProgress.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelSelect
        '
        Me.panelSelect.BackColor = System.Drawing.Color.Gray
        Me.panelSelect.Controls.Add(Me.Label1)
        Me.panelSelect.Controls.Add(Me.lstDXFs)
        Me.panelSelect.Location = New System.Drawing.Point(3, 3)
        Me.panelSelect.Name = "panelSelect"
        Me.panelSelect.Size = New System.Drawing.Size(206, 201)
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(179, 28)
        Me.Label1.Text = "Select DXF file"
        '
        'lstDXFs
        '
        Me.lstDXFs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDXFs.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lstDXFs.Location = New System.Drawing.Point(5, 40)
        Me.lstDXFs.Name = "lstDXFs"
        Me.lstDXFs.Size = New System.Drawing.Size(194, 154)
        Me.lstDXFs.TabIndex = 0
        '
        'picNext
        '
        Me.picNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picNext.BackColor = System.Drawing.Color.Gray
        Me.picNext.Image = CType(resources.GetObject("picNext.Image"), System.Drawing.Image)
        Me.picNext.Location = New System.Drawing.Point(861, 447)
        Me.picNext.Name = "picNext"
        Me.picNext.Size = New System.Drawing.Size(48, 48)
        Me.picNext.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'picBack
        '
        Me.picBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picBack.BackColor = System.Drawing.Color.Gray
        Me.picBack.Image = CType(resources.GetObject("picBack.Image"), System.Drawing.Image)
        Me.picBack.Location = New System.Drawing.Point(4, 447)
        Me.picBack.Name = "picBack"
        Me.picBack.Size = New System.Drawing.Size(48, 48)
        Me.picBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'panelOptions
        '
        Me.panelOptions.BackColor = System.Drawing.Color.Gray
        Me.panelOptions.Controls.Add(Me.chkCircles)
        Me.panelOptions.Controls.Add(Me.chkJFL)
        Me.panelOptions.Controls.Add(Me.chkPoints)
        Me.panelOptions.Controls.Add(Me.chkPolyLines)
        Me.panelOptions.Controls.Add(Me.chkNodes)
        Me.panelOptions.Controls.Add(Me.Label2)
        Me.panelOptions.Location = New System.Drawing.Point(215, 3)
        Me.panelOptions.Name = "panelOptions"
        Me.panelOptions.Size = New System.Drawing.Size(276, 201)
        '
        'chkPoints
        '
        Me.chkPoints.Checked = True
        Me.chkPoints.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPoints.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.chkPoints.ForeColor = System.Drawing.Color.White
        Me.chkPoints.Location = New System.Drawing.Point(26, 40)
        Me.chkPoints.Name = "chkPoints"
        Me.chkPoints.Size = New System.Drawing.Size(222, 25)
        Me.chkPoints.TabIndex = 3
        Me.chkPoints.Text = "Import Points"
        '
        'chkPolyLines
        '
        Me.chkPolyLines.Checked = True
        Me.chkPolyLines.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPolyLines.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.chkPolyLines.ForeColor = System.Drawing.Color.White
        Me.chkPolyLines.Location = New System.Drawing.Point(26, 87)
        Me.chkPolyLines.Name = "chkPolyLines"
        Me.chkPolyLines.Size = New System.Drawing.Size(222, 25)
        Me.chkPolyLines.TabIndex = 2
        Me.chkPolyLines.Text = "Import Polylines"
        '
        'chkNodes
        '
        Me.chkNodes.Checked = True
        Me.chkNodes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNodes.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.chkNodes.ForeColor = System.Drawing.Color.White
        Me.chkNodes.Location = New System.Drawing.Point(50, 110)
        Me.chkNodes.Name = "chkNodes"
        Me.chkNodes.Size = New System.Drawing.Size(222, 25)
        Me.chkNodes.TabIndex = 1
        Me.chkNodes.Text = "Remove Redundant Nodes"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(3, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(179, 28)
        Me.Label2.Text = "Import options"
        '
        'PanelProgress
        '
        Me.PanelProgress.BackColor = System.Drawing.Color.Gray
        Me.PanelProgress.Controls.Add(Me.lblResults)
        Me.PanelProgress.Controls.Add(Me.ProgressBar)
        Me.PanelProgress.Controls.Add(Me.lblProgressTitle)
        Me.PanelProgress.Location = New System.Drawing.Point(501, 3)
        Me.PanelProgress.Name = "PanelProgress"
        Me.PanelProgress.Size = New System.Drawing.Size(269, 201)
        '
        'lblResults
        '
        Me.lblResults.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblResults.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lblResults.ForeColor = System.Drawing.Color.White
        Me.lblResults.Location = New System.Drawing.Point(9, 110)
        Me.lblResults.Name = "lblResults"
        Me.lblResults.Size = New System.Drawing.Size(251, 28)
        Me.lblResults.Text = "<points> imported"
        Me.lblResults.Visible = False
        '
        'ProgressBar
        '
        Me.ProgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar.Location = New System.Drawing.Point(9, 62)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(251, 35)
        '
        'lblProgressTitle
        '
        Me.lblProgressTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lblProgressTitle.ForeColor = System.Drawing.Color.White
        Me.lblProgressTitle.Location = New System.Drawing.Point(3, 9)
        Me.lblProgressTitle.Name = "lblProgressTitle"
        Me.lblProgressTitle.Size = New System.Drawing.Size(179, 28)
        Me.lblProgressTitle.Text = "Import Progress"
        '
        'picSplash
        '
        Me.picSplash.BackColor = System.Drawing.Color.White
        Me.picSplash.Image = CType(resources.GetObject("picSplash.Image"), System.Drawing.Image)
        Me.picSplash.Location = New System.Drawing.Point(349, 285)
        Me.picSplash.Name = "picSplash"
        Me.picSplash.Size = New System.Drawing.Size(234, 148)
        Me.picSplash.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'TimerStart
        '
        Me.TimerStart.Interval = 1000
        '
        'chkJFL
        '
        Me.chkJFL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkJFL.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.chkJFL.ForeColor = System.Drawing.Color.White
        Me.chkJFL.Location = New System.Drawing.Point(26, 169)
        Me.chkJFL.Name = "chkJFL"
        Me.chkJFL.Size = New System.Drawing.Size(222, 25)
        Me.chkJFL.TabIndex = 5
        Me.chkJFL.Text = "Create k-mobile Job"
        '
        'chkCircles
        '
        Me.chkCircles.Checked = True
        Me.chkCircles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCircles.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.chkCircles.ForeColor = System.Drawing.Color.White
        Me.chkCircles.Location = New System.Drawing.Point(26, 62)
        Me.chkCircles.Name = "chkCircles"
        Me.chkCircles.Size = New System.Drawing.Size(222, 25)
        Me.chkCircles.TabIndex = 6
        Me.chkCircles.Text = "Import Circles"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(912, 498)
        Me.Controls.Add(Me.picSplash)
        Me.Controls.Add(Me.PanelProgress)
        Me.Controls.Add(Me.panelOptions)
        Me.Controls.Add(Me.picBack)
        Me.Controls.Add(Me.picNext)
        Me.Controls.Add(Me.panelSelect)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmMain"
        Me.Text = "DaldaRix DXF Tool"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.panelSelect.ResumeLayout(False)
        Me.panelOptions.ResumeLayout(False)
        Me.PanelProgress.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panelSelect As System.Windows.Forms.Panel
    Friend WithEvents lstDXFs As System.Windows.Forms.ListBox
    Friend WithEvents picNext As System.Windows.Forms.PictureBox
    Friend WithEvents picBack As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents panelOptions As System.Windows.Forms.Panel
    Friend WithEvents chkPoints As System.Windows.Forms.CheckBox
    Friend WithEvents chkPolyLines As System.Windows.Forms.CheckBox
    Friend WithEvents chkNodes As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PanelProgress As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgressTitle As System.Windows.Forms.Label
    Friend WithEvents lblResults As System.Windows.Forms.Label
    Friend WithEvents picSplash As System.Windows.Forms.PictureBox
    Friend WithEvents TimerStart As System.Windows.Forms.Timer
    Friend WithEvents chkJFL As System.Windows.Forms.CheckBox
    Friend WithEvents chkCircles As System.Windows.Forms.CheckBox

End Class
