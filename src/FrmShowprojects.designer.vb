<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmShowprojects
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.DgvProjectlist = New System.Windows.Forms.DataGridView()
        Me.DataSetParts = New System.Data.DataSet()
        CType(Me.DgvProjectlist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataSetParts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DgvProjectlist
        '
        Me.DgvProjectlist.AllowUserToAddRows = False
        Me.DgvProjectlist.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvProjectlist.Location = New System.Drawing.Point(11, 10)
        Me.DgvProjectlist.Margin = New System.Windows.Forms.Padding(4)
        Me.DgvProjectlist.Name = "DgvProjectlist"
        Me.DgvProjectlist.Size = New System.Drawing.Size(267, 532)
        Me.DgvProjectlist.TabIndex = 0
        '
        'DataSetParts
        '
        Me.DataSetParts.DataSetName = "NewDataSet"
        '
        'FrmShowprojects
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(395, 890)
        Me.Controls.Add(Me.DgvProjectlist)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FrmShowprojects"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Affected projects"
        CType(Me.DgvProjectlist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataSetParts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DgvProjectlist As DataGridView
    Friend WithEvents DataSetParts As DataSet
End Class
