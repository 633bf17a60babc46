<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAppselect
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
        Me.BtnTweaker = New System.Windows.Forms.Button()
        Me.BtnPartsLoad = New System.Windows.Forms.Button()
        Me.BtnFindparts = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.BtnFindAndEdit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'BtnTweaker
        '
        Me.BtnTweaker.Location = New System.Drawing.Point(168, 16)
        Me.BtnTweaker.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnTweaker.Name = "BtnTweaker"
        Me.BtnTweaker.Size = New System.Drawing.Size(181, 30)
        Me.BtnTweaker.TabIndex = 0
        Me.BtnTweaker.Text = "Tweak database"
        Me.BtnTweaker.UseVisualStyleBackColor = True
        '
        'BtnPartsLoad
        '
        Me.BtnPartsLoad.Location = New System.Drawing.Point(168, 104)
        Me.BtnPartsLoad.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnPartsLoad.Name = "BtnPartsLoad"
        Me.BtnPartsLoad.Size = New System.Drawing.Size(181, 30)
        Me.BtnPartsLoad.TabIndex = 1
        Me.BtnPartsLoad.Text = "Load parts from Layout"
        Me.BtnPartsLoad.UseVisualStyleBackColor = True
        '
        'BtnFindparts
        '
        Me.BtnFindparts.Location = New System.Drawing.Point(21, 49)
        Me.BtnFindparts.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnFindparts.Name = "BtnFindparts"
        Me.BtnFindparts.Size = New System.Drawing.Size(75, 30)
        Me.BtnFindparts.TabIndex = 2
        Me.BtnFindparts.Text = "Parts"
        Me.BtnFindparts.UseVisualStyleBackColor = True
        Me.BtnFindparts.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(168, 144)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(181, 30)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "test"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(168, 184)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(181, 30)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "showproj"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'BtnFindAndEdit
        '
        Me.BtnFindAndEdit.Location = New System.Drawing.Point(168, 64)
        Me.BtnFindAndEdit.Name = "BtnFindAndEdit"
        Me.BtnFindAndEdit.Size = New System.Drawing.Size(176, 32)
        Me.BtnFindAndEdit.TabIndex = 5
        Me.BtnFindAndEdit.Text = "Find and edit"
        Me.BtnFindAndEdit.UseVisualStyleBackColor = True
        '
        'FrmAppselect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(379, 258)
        Me.Controls.Add(Me.BtnFindAndEdit)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.BtnFindparts)
        Me.Controls.Add(Me.BtnPartsLoad)
        Me.Controls.Add(Me.BtnTweaker)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "FrmAppselect"
        Me.Text = "DxDBTweaker"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BtnTweaker As Button
    Friend WithEvents BtnPartsLoad As Button
    Friend WithEvents BtnFindparts As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents BtnFindAndEdit As Button
End Class
