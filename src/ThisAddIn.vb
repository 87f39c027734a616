' Hooks the add-in's Startup and Shutdown events with empty handlers, so loading and unloading run
' no extra code.
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.VisualStudio.Tools.Applications
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Excel


Public Partial Class ThisAddIn

    Private Sub ThisAddIn_Startup() Handles Me.Startup
    End Sub

    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown
    End Sub

End Class
