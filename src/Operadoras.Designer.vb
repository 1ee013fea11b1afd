<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Operadoras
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.lvOP = New System.Windows.Forms.ListView
        Me.btnAdicionar = New System.Windows.Forms.Button
        Me.btnRenomear = New System.Windows.Forms.Button
        Me.btnRemover = New System.Windows.Forms.Button
        Me.btnCancelar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Lista de Operadoras"
        '
        'lvOP
        '
        Me.lvOP.AccessibleName = "Lista de operadoras"
        Me.lvOP.Location = New System.Drawing.Point(37, 40)
        Me.lvOP.Name = "lvOP"
        Me.lvOP.Size = New System.Drawing.Size(121, 210)
        Me.lvOP.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvOP.TabIndex = 1
        Me.lvOP.UseCompatibleStateImageBehavior = False
        '
        'btnAdicionar
        '
        Me.btnAdicionar.Location = New System.Drawing.Point(27, 267)
        Me.btnAdicionar.Name = "btnAdicionar"
        Me.btnAdicionar.Size = New System.Drawing.Size(62, 23)
        Me.btnAdicionar.TabIndex = 2
        Me.btnAdicionar.Text = "A&dicionar"
        Me.btnAdicionar.UseVisualStyleBackColor = True
        '
        'btnRenomear
        '
        Me.btnRenomear.Location = New System.Drawing.Point(119, 267)
        Me.btnRenomear.Name = "btnRenomear"
        Me.btnRenomear.Size = New System.Drawing.Size(66, 23)
        Me.btnRenomear.TabIndex = 3
        Me.btnRenomear.Text = "Re&nomear"
        Me.btnRenomear.UseVisualStyleBackColor = True
        '
        'btnRemover
        '
        Me.btnRemover.Location = New System.Drawing.Point(27, 309)
        Me.btnRemover.Name = "btnRemover"
        Me.btnRemover.Size = New System.Drawing.Size(75, 23)
        Me.btnRemover.TabIndex = 4
        Me.btnRemover.Text = "&Remover"
        Me.btnRemover.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Location = New System.Drawing.Point(119, 309)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelar.TabIndex = 5
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'Operadoras
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(236, 334)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnRemover)
        Me.Controls.Add(Me.btnRenomear)
        Me.Controls.Add(Me.btnAdicionar)
        Me.Controls.Add(Me.lvOP)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Operadoras"
        Me.Text = "Operadoras"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lvOP As System.Windows.Forms.ListView
    Friend WithEvents btnAdicionar As System.Windows.Forms.Button
    Friend WithEvents btnRenomear As System.Windows.Forms.Button
    Friend WithEvents btnRemover As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
End Class
