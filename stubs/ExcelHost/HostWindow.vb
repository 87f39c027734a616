' Stand-in for Excel (host program: plain stand-in, see README): its one window. The add-in's ribbon
' tabs stand on top as WinForms controls that show what the add-in set on each ribbon control, over
' a grid of the active sheet's cells. A user's action sets the ribbon control as Office does and
' raises its event; an exception from the add-in is shown, not fatal. Closing runs the shutdown.

Public Class HostWindow
    Inherits Form

    Private ReadOnly host As AddInHost
    Private ReadOnly syncs As New List(Of Action)
    ''' <summary>
    ''' Unlike Excel's sheet, this grid is read-only, so a user cannot type into cells and only the
    ''' add-in changes them.
    ''' </summary>
    Private ReadOnly grid As New DataGridView With {.Dock = DockStyle.Fill, .VirtualMode = True, .ReadOnly = True,
        .AllowUserToAddRows = False, .AllowUserToResizeRows = False, .RowHeadersWidth = 60}
    Private syncing As Boolean

    Public Sub New(host As AddInHost)
        Me.host = host
        Text = "Excel (stand-in)"
        Size = New Size(1280, 720)
        Dim tabs As New TabControl With {.Dock = DockStyle.Top, .Height = 250}
        For Each ribbon In host.Ribbons
            For Each ribbonTab In ribbon.Tabs
                Dim page As New TabPage()
                Dim groups As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoScroll = True}
                groups.Controls.AddRange(ribbonTab.Groups.Select(AddressOf Build).ToArray())
                page.Controls.Add(groups)
                tabs.TabPages.Add(page)
                syncs.Add(Sub() page.Text = ribbonTab.Label)
            Next
        Next
        AddHandler grid.CellValueNeeded, AddressOf CellValueNeeded
        AddHandler FormClosed, Sub() host.Shutdown()
        Controls.Add(grid)
        Controls.Add(tabs)
        SyncAll()
    End Sub

    Private ReadOnly Property Sheet As Microsoft.Office.Interop.Excel.Worksheet
        Get
            Return host.Application.ActiveWorkbook.ActiveSheet
        End Get
    End Property

    ''' <summary>The WinForms control for one ribbon control, with what keeps it current.</summary>
    Private Function Build(item As RibbonControl) As Control
        Dim view As Control
        Select Case True
            Case TypeOf item Is RibbonGroup
                Dim group = CType(item, RibbonGroup)
                Dim frame As New GroupBox With {.AutoSize = True}
                Dim content = Panel(group.Items, FlowDirection.TopDown)
                content.Location = New Point(4, 18)
                frame.Controls.Add(content)
                syncs.Add(Sub() frame.Text = group.Label)
                view = frame
            Case TypeOf item Is RibbonBox
                Dim box = CType(item, RibbonBox)
                view = Panel(box.Items, If(box.BoxStyle = RibbonBoxStyle.Vertical, FlowDirection.TopDown, FlowDirection.LeftToRight))
            Case TypeOf item Is RibbonComboBox
                Dim combo = CType(item, RibbonComboBox)
                Dim caption As New Label With {.AutoSize = True, .Anchor = AnchorStyles.Left}
                Dim list As New ComboBox With {.Width = 200}
                AddHandler list.SelectionChangeCommitted, Sub() Commit(combo, CStr(list.SelectedItem))
                AddHandler list.KeyDown, Sub(sender, e) If e.KeyCode = Keys.Enter Then Commit(combo, list.Text)
                syncs.Add(Sub()
                              caption.Text = combo.Label
                              Dim labels = combo.Items.Select(Function(i) CObj(i.Label)).ToArray()
                              If Not list.Items.Cast(Of Object).SequenceEqual(labels) Then
                                  list.Items.Clear()
                                  list.Items.AddRange(labels)
                              End If
                              list.Text = combo.Text
                          End Sub)
                Dim row As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False}
                row.Controls.AddRange({caption, list})
                view = row
            Case TypeOf item Is RibbonCheckBox
                Dim check = CType(item, RibbonCheckBox)
                Dim box As New CheckBox With {.AutoSize = True}
                AddHandler box.CheckedChanged, Sub()
                                                   If syncing Then Return
                                                   check.Checked = box.Checked
                                                   Raise(AddressOf check.PerformClick)
                                               End Sub
                syncs.Add(Sub()
                              box.Text = check.Label
                              box.Checked = check.Checked
                          End Sub)
                view = box
            Case TypeOf item Is RibbonButton
                Dim ribbonButton = CType(item, RibbonButton)
                Dim button As New Button With {.AutoSize = True, .TextImageRelation = TextImageRelation.ImageAboveText}
                If TypeOf item Is RibbonGallery Then
                    AddHandler button.Click, Sub() ShowGallery(CType(item, RibbonGallery), button)
                Else
                    AddHandler button.Click, Sub() Raise(AddressOf ribbonButton.PerformClick)
                End If
                syncs.Add(Sub()
                              button.Text = ribbonButton.Label
                              button.Image = If(ribbonButton.ShowImage, ribbonButton.Image, Nothing)
                          End Sub)
                view = button
            Case Else
                view = New Label With {.BorderStyle = BorderStyle.Fixed3D, .Width = 160, .Height = 2}
        End Select
        syncs.Add(Sub()
                      view.Enabled = item.Enabled
                      view.Visible = item.Visible
                  End Sub)
        Return view
    End Function

    Private Function Panel(items As List(Of RibbonControl), direction As FlowDirection) As FlowLayoutPanel
        Dim result As New FlowLayoutPanel With {.AutoSize = True, .FlowDirection = direction, .WrapContents = False}
        result.Controls.AddRange(items.Select(AddressOf Build).ToArray())
        Return result
    End Function

    ''' <summary>A gallery opens its items; choosing one sets SelectedItem, then raises Click.</summary>
    Private Sub ShowGallery(gallery As RibbonGallery, button As Button)
        Dim menu As New ContextMenuStrip()
        For Each entry In gallery.Items
            menu.Items.Add(entry.Label, entry.Image, Sub()
                                                         gallery.SelectedItem = entry
                                                         Raise(AddressOf gallery.PerformClick)
                                                     End Sub)
        Next
        menu.Show(button, 0, button.Height)
    End Sub

    ''' <summary>A pick from the list or text confirmed with Enter sets Text, then raises TextChanged.</summary>
    Private Sub Commit(combo As RibbonComboBox, text As String)
        combo.Text = text
        Raise(AddressOf combo.PerformTextChanged)
    End Sub

    Private Sub Raise(handler As Action)
        Try
            handler()
        Catch ex As Exception
            ShowError(ex)
        End Try
        ' The window shows the add-in's changes only at construction and after each ribbon action
        ' that goes through Raise. Office shows a changed ribbon control or cell at once, so here
        ' a change made outside a ribbon event waits for the next one.
        SyncAll()
    End Sub

    ''' <summary>Shows an exception from the add-in, as Office does, and goes on.</summary>
    Public Shared Sub ShowError(ex As Exception)
        MessageBox.Show(ex.ToString(), "ODBCDataToExcel", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>Shows what the add-in has set on its controls and in the sheet.</summary>
    Private Sub SyncAll()
        syncing = True
        syncs.ForEach(Sub(s) s())
        syncing = False
        Dim used = Sheet.Values.Keys
        ' Excel shows all 16384 columns and 1048576 rows; this grid shows the used block plus two
        ' spare columns and five spare rows, at least 12 by 40, so a last used cell in row 100,
        ' column 3 gives 12 columns and 105 rows.
        grid.ColumnCount = Math.Max(12, If(used.Any(), used.Max(Function(k) k.Column), 0) + 2)
        grid.RowCount = Math.Max(40, If(used.Any(), used.Max(Function(k) k.Row), 0) + 5)
        For Each column As DataGridViewColumn In grid.Columns
            column.HeaderText = ColumnName(column.Index + 1)
            column.SortMode = DataGridViewColumnSortMode.NotSortable
            Dim width As Double
            column.Width = If(Sheet.ColumnWidths.TryGetValue(column.Index + 1, width), CInt(width * 8) + 8, 80)
        Next
        For Each row As DataGridViewRow In grid.Rows
            row.HeaderCell.Value = CStr(row.Index + 1)
            Dim height As Double
            If Sheet.RowHeights.TryGetValue(row.Index + 1, height) Then row.Height = CInt(height * 4 / 3)
        Next
        grid.Invalidate()
    End Sub

    ''' <summary>A cell's value; the autofilter's row shows its drop-down marks.</summary>
    Private Sub CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs)
        Dim value As Object = Nothing
        If Sheet.Values.TryGetValue((e.RowIndex + 1, e.ColumnIndex + 1), value) Then
            ' Excel draws a drop-down button in each header cell of the filter; this marks such a
            ' cell by appending " ▾" to its text.
            e.Value = If(e.RowIndex + 1 = Sheet.AutoFilterRow, value.ToString() & " ▾", value)
        End If
    End Sub

    Private Shared Function ColumnName(number As Integer) As String
        Dim name = ""
        Do While number > 0
            name = ChrW(AscW("A"c) + (number - 1) Mod 26) & name
            number = (number - 1) \ 26
        Loop
        Return name
    End Function
End Class
