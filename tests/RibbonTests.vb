' The add-in started as the host example starts it; each dialog is answered by a timer.
Imports LegalExcel
Imports LegalNetLib.Shared
Imports Microsoft.Office.Tools.Ribbon

''' <summary>
''' STA because the ribbon handlers show WinForms dialogs, and the answering Timer needs this
''' thread's message loop.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class RibbonTests
    ''' <summary>
    ''' store is a fresh random folder for each test; budget sits in the sibling "-books" folder, so
    ''' it is never counted among the store's documents.
    ''' </summary>
    Private store, budget As String
    Private started As (AddIn As ThisAddIn, Ribbon As RibbonBase)
    Private ribbon As RibbonMain
    Private answering As Timer
    ''' <summary>
    ''' Text that the answered dialog field held before Answer overwrote it.
    ''' </summary>
    Private offered As String

    <SetUp>
    Public Sub StartAddIn()
        store = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Environment.SetEnvironmentVariable("LEGAL_STORE", store)
        budget = Path.Combine(Directory.CreateDirectory(store & "-books").FullName, "Budget.xlsx")
        File.WriteAllText(budget, "budget figures")
        started = Host.Host.Start({budget})
        ribbon = started.Ribbon
    End Sub

    <TearDown>
    Public Sub StopAddIn()
        ' Disposes a timer whose dialog never appeared, so it cannot tick into the next test.
        answering?.Dispose()
        started.AddIn.ThisAddIn_Shutdown()
        Directory.Delete(store & "-books", True)
        Directory.Delete(store, True)
    End Sub

    Private Sub Click(name As String)
        ' Searches the first group of the first tab plus the Office menu; Single throws if the
        ' name is missing or appears twice.
        Dim items = ribbon.Tabs(0).Groups(0).Items.Concat(ribbon.OfficeMenu.Items)
        CType(items.Single(Function(i) i.Name = name), RibbonButton).PerformClick()
    End Sub

    ' Notes what the dialog's field offers, sets it to the value (Nothing cancels) and closes it.
    Private Sub Answer(field As String, value As String, Optional caseId As String = "7")
        ' Must be called before the click, because ShowDialog blocks; the WinForms Timer ticks
        ' inside the message loop that the modal dialog pumps.
        answering = New Timer With {.Interval = 100}
        Dim timer = answering
        AddHandler timer.Tick, Sub()
                                   ' With no visible form yet, the tick returns and the timer
                                   ' tries again 100 ms later.
                                   Dim form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
                                   If form Is Nothing Then Return
                                   ' Stopped first so that each Answer call answers only one
                                   ' dialog.
                                   timer.Dispose()
                                   ' With no field the form itself is read, so offered holds its
                                   ' title.
                                   Dim control = If(field Is Nothing, form, form.Controls.Find(field, True)(0))
                                   offered = control.Text
                                   ' The filing dialog also has a Case box, filled with caseId;
                                   ' the default "7" puts filings under store\7.
                                   If field = "DocName" Then form.Controls.Find("Case", True)(0).Text = caseId
                                   control.Text = value
                                   ' Setting DialogResult closes the modal form; a Nothing value
                                   ' answers it as cancelled.
                                   form.DialogResult = If(value Is Nothing, DialogResult.Cancel, DialogResult.OK)
                               End Sub
        timer.Start()
    End Sub

    Private Function FilePlan() As String
        ' Plants a stored workbook with act ID 1 and returns its path relative to store, the form
        ' in which the open dialog lists it.
        Directory.CreateDirectory(Path.Combine(store, "3"))
        File.WriteAllText(Path.Combine(store, "3", "Plan_1.xlsx"), "plan figures")
        Return Path.Combine("3", "Plan_1.xlsx")
    End Function

    Private Sub AssertActive(file As String, count As Integer)
        Assert.That(oApp.ActiveWorkbook.FullName, [Is].EqualTo(file))
        Assert.That(oApp.Workbooks.Count, [Is].EqualTo(count))
    End Sub

    <Test>
    Public Sub StartShowsTheLegalTabWithItsButtons()
        Assert.That(oApp, [Is].SameAs(started.AddIn.Application))
        Dim ribbonTab = ribbon.Tabs.Single()
        Assert.That(ribbonTab.Label, [Is].EqualTo("ליגל"))
        Assert.That(ribbonTab.Groups(0).Items.Select(Function(i) i.Label), Does.Contain("פתח מליגל").And.Contain("תיוק בליגל"))
    End Sub

    <Test>
    Public Sub FilingOpensTheStoredCopy()
        Answer("DocName", "Q1")
        Click("BtnSaveAs")
        ' The store starts empty, so the act IDs default to 0 and the new ID is 0 + 1 = 1, giving
        ' 7\Q1_1.xlsx.
        AssertActive(Path.Combine(store, "7", "Q1_1.xlsx"), 1)
        ' Any temporary file the filing used has been deleted.
        Assert.That(Directory.GetFiles(FileIO.GetTempFolder()), [Is].Empty)
        oApp.ActiveWorkbook.Close()
        Answer(Nothing, "")
        Click("BtnSaveAs")
        ' With no workbook open, the form that appears is titled LegalExcel.
        Assert.That(offered, [Is].EqualTo("LegalExcel"))
    End Sub

    <Test>
    Public Sub OpeningOpensTheChosenStoredWorkbook()
        Dim plan = FilePlan()
        Answer("Files", plan)
        Click("BtnOpen")
        ' Two workbooks: Budget and the opened Plan.
        AssertActive(Path.Combine(store, plan), 2)
    End Sub

    <Test>
    Public Sub CancelOrCaseZeroStoresNothing()
        Answer("DocName", Nothing)
        Click("btnQuickSaveAs")
        Answer("DocName", "Q1", "0")
        Click("BtnSaveAs")
        ' Both the cancel and the case "0" answer must leave the store empty and Budget active.
        Assert.That(Directory.GetFiles(store, "*", SearchOption.AllDirectories), [Is].Empty)
        AssertActive(budget, 1)
    End Sub

    <Test>
    Public Sub EmptyNameFilesAsTheWorkbookOfferedAgainWithoutActID()
        Answer("DocName", "")
        Click("btnQuickSaveAs")
        ' An empty name files the workbook under its own name without extension, here Budget, with
        ' act ID 1.
        AssertActive(Path.Combine(store, "7", "Budget_1.xlsx"), 1)
        Answer("DocName", Nothing)
        Click("BtnSaveAs")
        ' The stored copy Budget_1 is offered back as Budget, because the trailing _1 is stripped.
        Assert.That(offered, [Is].EqualTo("Budget"))
    End Sub

    <Test>
    Public Sub SaveAsWorkBook32BITSkipsCaseZeroAndFilesAnEmptyNameAsTheWorkbook()
        Answer("DocName", "Q1", "0")
        ribbon.SaveAsWorkBook32BIT()
        AssertActive(budget, 1)
        Answer("DocName", "")
        ribbon.SaveAsWorkBook32BIT()
        AssertActive(Path.Combine(store, "7", "Budget_1.xlsx"), 1)
        Assert.That(Directory.GetFiles(FileIO.GetTempFolder()), [Is].Empty)
    End Sub

    <Test>
    Public Sub OpenWorkBook32BITOpensTheChosenStoredWorkbook()
        Dim plan = FilePlan()
        For Each modal In {True, False}
            Answer("Files", plan)
            ribbon.OpenWorkBook32BIT(modal)
        Next
        AssertActive(Path.Combine(store, plan), 3)
    End Sub

    <Test>
    Public Sub UnreachableStoreMakesThe32BITCallsThrow()
        ' Pointing LEGAL_STORE at an existing file makes Directory.CreateDirectory throw in
        ' Folder(), so the store cannot be reached.
        Environment.SetEnvironmentVariable("LEGAL_STORE", budget)
        Assert.That(Sub() ribbon.SaveAsWorkBook32BIT(), Throws.Exception.Message.StartsWith("שרת הנתונים של ליגל מנותק"))
        Assert.That(Sub() ribbon.OpenWorkBook32BIT(), Throws.Exception.Message.StartsWith("שרת הנתונים של ליגל מנותק"))
    End Sub
End Class
