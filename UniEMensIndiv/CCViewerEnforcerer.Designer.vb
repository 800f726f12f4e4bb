<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CCViewerEnforcerer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CCViewerEnforcerer))
        Me.Label1 = New System.Windows.Forms.Label
        Me.ctnVisualizza = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(394, 51)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ATTENZIONE: Prima del salvataggio è necessario verificare i dati aziendali prelev" & _
            "ati dagli archivi INPS per i nodi PosAgri presenti nel flusso"
        '
        'ctnVisualizza
        '
        Me.ctnVisualizza.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.ctnVisualizza.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctnVisualizza.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ctnVisualizza.Location = New System.Drawing.Point(267, 63)
        Me.ctnVisualizza.Name = "ctnVisualizza"
        Me.ctnVisualizza.Size = New System.Drawing.Size(139, 23)
        Me.ctnVisualizza.TabIndex = 11
        Me.ctnVisualizza.Text = "Visualizza..."
        Me.ctnVisualizza.UseVisualStyleBackColor = False
        '
        'CCViewerEnforcerer
        '
        Me.AcceptButton = Me.ctnVisualizza
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.fondo
        Me.ClientSize = New System.Drawing.Size(419, 95)
        Me.ControlBox = False
        Me.Controls.Add(Me.ctnVisualizza)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CCViewerEnforcerer"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "INPS - UniEMens Individuale - ATTENZIONE"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ctnVisualizza As System.Windows.Forms.Button
End Class
