<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ManilaProfiler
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ManilaProfiler))
        Me.ImageList1 = New System.Windows.Forms.ImageList
        Me.KListControl1 = New MichyPrima.ManilaDotNetSDK.KListControl
        Me.ManilaHeader1 = New MichyPrima.ManilaDotNetSDK.ManilaHeader
        Me.MbDone = New MichyPrima.ManilaDotNetSDK.ManilaButton
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(25, 25)
        Me.ImageList1.Images.Clear()
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        '
        'KListControl1
        '
        Me.KListControl1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.KListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KListControl1.ForeColor = System.Drawing.Color.Black
        Me.KListControl1.Location = New System.Drawing.Point(0, 25)
        Me.KListControl1.MaxVelocity = 50
        Me.KListControl1.Name = "KListControl1"
        Me.KListControl1.Size = New System.Drawing.Size(240, 269)
        Me.KListControl1.TabIndex = 1
        '
        'ManilaHeader1
        '
        Me.ManilaHeader1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ManilaHeader1.Location = New System.Drawing.Point(0, 0)
        Me.ManilaHeader1.Name = "ManilaHeader1"
        Me.ManilaHeader1.Size = New System.Drawing.Size(240, 25)
        Me.ManilaHeader1.TextSize = 13
        '
        'MbDone
        '
        Me.MbDone.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.MbDone.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.MbDone.Location = New System.Drawing.Point(0, 262)
        Me.MbDone.Name = "MbDone"
        Me.MbDone.Size = New System.Drawing.Size(240, 32)
        Me.MbDone.TabIndex = 0
        Me.MbDone.Text = "Done"
        '
        'ManilaProfiler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.MbDone)
        Me.Controls.Add(Me.KListControl1)
        Me.Controls.Add(Me.ManilaHeader1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "ManilaProfiler"
        Me.Text = "ManilaProfiler"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ManilaHeader1 As MichyPrima.ManilaDotNetSDK.ManilaHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents KListControl1 As MichyPrima.ManilaDotNetSDK.KListControl
    Friend WithEvents MbDone As MichyPrima.ManilaDotNetSDK.ManilaButton

End Class
