Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    Private Sub InitializeComponent()
        Me.radButton1 = New Telerik.WinControls.UI.RadButton
        Me.radLabel1 = New Telerik.WinControls.UI.RadLabel
        CType(Me.radButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.radLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'radButton1
        '
        Me.radButton1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.radButton1.Location = New System.Drawing.Point(104, 21)
        Me.radButton1.Name = "radButton1"
        '
        '
        '
        Me.radButton1.RootElement.ControlBounds = New System.Drawing.Rectangle(106, 62, 110, 24)
        Me.radButton1.Size = New System.Drawing.Size(187, 24)
        Me.radButton1.TabIndex = 0
        Me.radButton1.Text = "Create Document"
        '
        'radLabel1
        '
        Me.radLabel1.AutoSize = False
        Me.radLabel1.Location = New System.Drawing.Point(12, 51)
        Me.radLabel1.MinimumSize = New System.Drawing.Size(0, 40)
        Me.radLabel1.Name = "radLabel1"
        '
        '
        '
        Me.radLabel1.RootElement.MinSize = New System.Drawing.Size(0, 40)
        Me.radLabel1.Size = New System.Drawing.Size(368, 40)
        Me.radLabel1.TabIndex = 1
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(392, 102)
        Me.Controls.Add(Me.radLabel1)
        Me.Controls.Add(Me.radButton1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.radButton1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.radLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents radButton1 As Telerik.WinControls.UI.RadButton
    Private radLabel1 As Telerik.WinControls.UI.RadLabel
End Class
