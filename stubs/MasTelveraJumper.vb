' Stand-in for the late-bound client that CreateObject("MasTelveraJumper.TelveraJumper") makes; it
' hands on to the LegalNetLib stand-in's store and dialogs.
Imports LegalNetLib.Core
Imports LegalNetLib.Shared
Imports LegalNetLib.WorkFlow

Namespace MasTelveraJumper
    Public Class TelveraJumper
        Public ReadOnly Property bDocs As New Docs
        Public ReadOnly Property bFiles As New Files

        Public Function INIT(connect As Boolean) As Boolean
            Try
                LegalNetLib.Store.Folder()
                Return True
            Catch
                Return False
            End Try
        End Function

        Public Function ImportDoc(file As String, caseId As Integer, catalogId As Integer, attach As Boolean, docName As String, eventType As Integer, folderId As Integer, subject As String) As Integer
            Return LegalNetLib.Store.Import(file, caseId, docName)
        End Function
    End Class

    Public Class Docs
        Public Property FileSaveAs_ToCaseID As Integer
        Public Property FileSaveAs_DocName As String
        Public Property FileSaveAs_DocCatalogID As Integer

        Public Function FileSaveAs(name As String, ask As Boolean) As String
            Dim answer = New DocWorkFlow().SaveAsDialog(name)
            If answer Is Nothing Then Return ""
            FileSaveAs_ToCaseID = answer.Matter.ID
            FileSaveAs_DocName = answer.FileName
            Return CStr(answer.Matter.ID)
        End Function

        Public Function GetDocPathFromActID(actId As Integer) As String
            Return Events.GetFileAttachedbyActID(actId)
        End Function

        Public Function FileOpenAs(path As String, ask As Boolean, Optional mode As Integer = 0) As String
            Dim answer = New DocWorkFlow().OpenDiaolgXlsInExcelApp()
            Return If(answer Is Nothing, "", answer.Attachment)
        End Function
    End Class

    Public Class Files
        Public Function GetTempFileName2(extension As String) As String
            Return FileIO.GetTempFileInDirectory(FileIO.GetTempFolder(), extension)
        End Function

        Public Sub FileDelete(file As String)
            FileIO.DeleteFileSafe(file)
        End Sub
    End Class
End Namespace
