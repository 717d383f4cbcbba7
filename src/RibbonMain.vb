' Handles the ribbon and Office-menu buttons that open workbooks from the document store and file
' the active workbook into it. Both open buttons call OpenWorkBook, and both save buttons call
' SaveAsWorkBook. Filing asks the user for a case and document name, saves the workbook to a
' temporary xlsx, and closes it. It then imports that file under the case, deletes the temporary
' file and opens the stored copy. The 32BIT methods follow the same steps through a late-bound COM
' object.
Imports LegalNetLib
Imports LegalNetLib.Core
Imports LegalNetLib.[Shared]
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Ribbon
Public Class RibbonMain
    Private Sub btnQuickOpen_Click(sender As Object, e As RibbonControlEventArgs) Handles btnQuickOpen.Click
        Try
            'Workaround: For 64 bit machine
            OpenWorkBook(True)

        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation)
        End Try
    End Sub

    Private Sub btnQuickSaveAs_Click(sender As Object, e As RibbonControlEventArgs) Handles btnQuickSaveAs.Click
        Try
            'Workaround: For 64 bit machine
            SaveAsWorkBook()

        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation)
        End Try
    End Sub

    Private Sub BtnOpen_Click(sender As Object, e As RibbonControlEventArgs) Handles BtnOpen.Click
        Try
            'Workaround: For 64 bit machine
            OpenWorkBook(True)
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation)
        End Try
    End Sub

    Private Sub BtnSaveAs_Click(sender As Object, e As RibbonControlEventArgs) Handles BtnSaveAs.Click
        Try
            'Workaround: For 64 bit machine
            SaveAsWorkBook()
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Files the active workbook under the chosen case and replaces it in Excel with the stored
    ''' copy.
    ''' </summary>
    Public Sub SaveAsWorkBook()
        Dim caseId As Integer
        Dim FileName As String = ""
        Dim docName As String = ""

        If IsNothing(oApp) Then
            MsgBox("ארעה שגיאה. לא ניתן לשמור את המייל בתוכנת ליגל", vbExclamation)
            Exit Sub
        End If

        Dim oWB As Excel.Workbook = oApp.ActiveWorkbook
        FileName = System.IO.Path.GetFileNameWithoutExtension(oWB.Name)

        Dim wf = New LegalNetLib.WorkFlow.DocWorkFlow
        ' The dialog is seeded with the workbook name without its extension, after
        ' Events.GetFileNameWithoutExtAndActID has processed it.
        Dim mRes = wf.SaveAsDialog(Events.GetFileNameWithoutExtAndActID(FileName))

        ' A cancelled dialog, a missing matter or a matter ID of 0 ends the method without saving
        ' anything.
        If Not IsNothing(mRes) AndAlso Not IsNothing(mRes.Matter) AndAlso mRes.Matter.ID <> 0 Then
            caseId = mRes.Matter.ID
            docName = mRes.FileName
            'Get file name
            If Len(docName) = 0 Then
                ' If the dialog returns no document name, the workbook name is used, so
                ' "Budget.xlsx" is filed as "Budget".
                docName = FileName
            End If

            Dim tempfileToImport As String = FileIO.GetTempFileInDirectory(FileIO.GetTempFolder, "xlsx")

            ' SaveAs moves the open workbook onto the temporary path. Closing it next releases
            ' that file, so it can be imported and then deleted.
            oWB.SaveAs(tempfileToImport, FileFormat:=Excel.XlFileFormat.xlOpenXMLWorkbook)
            oWB.Close()

            Using evnts = New Events(True)
                ' The returned act ID is the only link to the stored copy. The temporary file is
                ' removed once the import call returns.
                Dim actId = evnts.ImportFileAsEventDoc(tempfileToImport, caseId, docName, True, 1)
                FileIO.DeleteFileSafe(tempfileToImport)
                ' The workbook reopened is the stored attachment, not the temporary file, so later
                ' saves in Excel write to the stored copy.
                Dim orgFile = Events.GetFileAttachedbyActID(actId)

                ' Open the attached file
                oApp.Workbooks.Open(orgFile)
            End Using
            oWB = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Follows the same flow as SaveAsWorkBook, but its members are resolved only at run time.
    ''' </summary>
    Public Sub SaveAsWorkBook32BIT()
        Dim CaseID As Integer
        Dim FileName As String = ""
        Dim DocName As String = ""
        Dim FileToImport As String
        Dim DocCatalogID As Integer
        Dim actID As Integer
        Dim ActPath As String

        If IsNothing(oApp) Then
            MsgBox("ארעה שגיאה. לא ניתן לשמור את המייל בתוכנת ליגל", vbExclamation)
            Exit Sub
        End If

        Dim OWB As Excel.Workbook = oApp.ActiveWorkbook
        Dim LG As Object = CreateObject("MasTelveraJumper.TelveraJumper")

        ' When INIT returns False, the method throws instead of showing a message, so the calling
        ' handler decides what the user sees.
        If Not LG.INIT(True) Then
            LG = Nothing
            Throw New Exception("שרת הנתונים של ליגל מנותק. נסה שנית מאוחר יותר")
        End If

        FileName = System.IO.Path.GetFileNameWithoutExtension(OWB.Name)

        'Get file id
        If Len(CStr(LG.bDocs.FileSaveAs(FileName, True))) = 0 Then
            LG = Nothing
            Exit Sub
        End If

        'Get case id
        CaseID = LG.bDocs.FileSaveAs_ToCaseID
        DocName = LG.bDocs.FileSaveAs_DocName
        DocCatalogID = LG.bDocs.FileSaveAs_DocCatalogID

        ' A case ID of 0 is treated as a cancel, and nothing is saved.
        If CaseID = 0 Then
            LG = Nothing
            Exit Sub
        End If

        'Get file name
        If Len(DocName) = 0 Then
            DocName = FileName
        End If

        FileToImport = LG.bFiles.GetTempFileName2("xlsx")

        OWB.SaveAs(FileToImport, FileFormat:=Excel.XlFileFormat.xlOpenXMLWorkbook)
        actID = LG.ImportDoc(FileToImport, CaseID, 0, True, DocName, 0, 0, DocName)

        ActPath = LG.bDocs.GetDocPathFromActID(actID)

        ' Closing comes after the import and the path lookup. The temporary file is deleted only
        ' after the close, because the open workbook holds it.
        OWB.Close()

        LG.bFiles.FileDelete(FileToImport)

        ' Open the attached file
        oApp.Workbooks.Open(ActPath)

        LG = Nothing

        OWB = Nothing
    End Sub

    Public Sub OpenWorkBook(Optional ByVal openInModalForm As Boolean = True)
        Dim wf = New LegalNetLib.WorkFlow.DocWorkFlow
        Dim mdoc = wf.OpenDiaolgXlsInExcelApp()

        ' A Nothing result or an empty attachment path means no file was chosen, so nothing opens.
        If Not IsNothing(mdoc) AndAlso Not String.IsNullOrEmpty(mdoc.Attachment) Then
            oApp.Workbooks.Open(mdoc.Attachment)
        End If
    End Sub

    Public Sub OpenWorkBook32BIT(Optional ByVal openInModalForm As Boolean = True)
        Dim filename As String = ""
        Dim LG As Object = CreateObject("MasTelveraJumper.TelveraJumper")

        If Not LG.INIT(True) Then
            LG = Nothing
            Throw New Exception("שרת הנתונים של ליגל מנותק. נסה שנית מאוחר יותר")
        End If

        ' The flag only decides whether a third argument of 1 is passed to FileOpenAs.
        If openInModalForm Then
            filename = LG.bDocs.FileOpenAs("", True, 1)
        Else
            filename = LG.bDocs.FileOpenAs("", True)
        End If
        oApp.Workbooks.Open(filename)

    End Sub

End Class
