<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKaufen
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKaufen))
        Me.lbl = New System.Windows.Forms.Label()
        Me.txtSeriennummer = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnPaypal = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl
        '
        Me.lbl.AutoSize = True
        Me.lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl.Location = New System.Drawing.Point(14, 9)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(21, 20)
        Me.lbl.TabIndex = 0
        Me.lbl.Text = "..."
        '
        'txtSeriennummer
        '
        Me.txtSeriennummer.Location = New System.Drawing.Point(17, 88)
        Me.txtSeriennummer.Name = "txtSeriennummer"
        Me.txtSeriennummer.Size = New System.Drawing.Size(286, 20)
        Me.txtSeriennummer.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(320, 82)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(132, 25)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "Prüfung"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnPaypal
        '
        Me.btnPaypal.Image = Global.ODBCDataToExcel.My.Resources.Resources.paypal
        Me.btnPaypal.Location = New System.Drawing.Point(320, 9)
        Me.btnPaypal.Name = "btnPaypal"
        Me.btnPaypal.Size = New System.Drawing.Size(132, 66)
        Me.btnPaypal.TabIndex = 0
        Me.btnPaypal.UseVisualStyleBackColor = True
        '
        'frmKaufen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(462, 118)
        Me.Controls.Add(Me.btnPaypal)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtSeriennummer)
        Me.Controls.Add(Me.lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKaufen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lizenzprüfung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents txtSeriennummer As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnPaypal As System.Windows.Forms.Button
End Class
