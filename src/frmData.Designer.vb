<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmData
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
        Me.prgLesen = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'prgLesen
        '
        Me.prgLesen.Location = New System.Drawing.Point(12, 12)
        Me.prgLesen.Name = "prgLesen"
        Me.prgLesen.Size = New System.Drawing.Size(296, 23)
        Me.prgLesen.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.prgLesen.TabIndex = 0
        '
        'frmData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 47)
        Me.ControlBox = False
        Me.Controls.Add(Me.prgLesen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmData"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FENLEREN-Data"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents prgLesen As System.Windows.Forms.ProgressBar
End Class
