' The host example, standing in for Excel: opens the given workbooks, starts the add-in, shows its ribbon.
Imports LegalExcel
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Ribbon

Public Module Host
    ''' <summary>
    ''' Opens every path, resolved against the current directory, before Startup runs, so the add-in
    ''' starts with those workbooks already open and the last one opened as the active workbook.
    ''' Returns the add-in with the first ribbon that CreateRibbonObjects gives.
    ''' </summary>
    Public Function Start(paths As String()) As (AddIn As ThisAddIn, Ribbon As RibbonBase)
        Dim addIn As New ThisAddIn With {.Application = New Excel.Application}
        For Each p In paths
            addIn.Application.Workbooks.Open(IO.Path.GetFullPath(p))
        Next
        ' Startup copies Application into the shared oApp, so Application must already be set, as
        ' the With initialiser above does.
        addIn.ThisAddIn_Startup()
        Return (addIn, addIn.CreateRibbonObjects()(0))
    End Function

    <STAThread>
    Public Sub Main(args As String())
        Dim started = Start(args)
        Dim app = started.AddIn.Application
        Dim books As New ListBox With {.Dock = DockStyle.Fill}
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        ' Rerun after each button click, because a click can open, rename or close workbooks; the
        ' active workbook is marked with an asterisk.
        Dim showBooks = Sub() books.DataSource = app.Workbooks.Select(Function(wb) If(wb Is app.ActiveWorkbook, "* ", "  ") & wb.FullName).ToList()
        Dim groups = started.Ribbon.Tabs.SelectMany(Function(t) t.Groups.Select(Function(g) (t.Label & " / " & g.Label, g.Items)))
        For Each group In groups.Append(("Office menu", started.Ribbon.OfficeMenu.Items))
            bar.Controls.Add(New Label With {.Text = group.Item1, .AutoSize = True})
            For Each b In group.Item2.OfType(Of RibbonButton)()
                Dim button As New Button With {.Text = b.Label, .Image = If(b.ShowImage, b.Image, Nothing), .TextImageRelation = TextImageRelation.ImageAboveText, .AutoSize = True}
                AddHandler button.Click, Sub()
                                             b.PerformClick()
                                             showBooks()
                                         End Sub
                bar.Controls.Add(button)
            Next
        Next
        Dim form As New Form With {.Text = "Excel", .Width = 700, .Height = 400}
        ' books is added first, which puts it at the front of the z-order; docking lays out from
        ' the back, so bar takes the top strip and the list fills the rest.
        form.Controls.AddRange({books, bar})
        showBooks()
        Application.Run(form)
        started.AddIn.ThisAddIn_Shutdown()
    End Sub
End Module
