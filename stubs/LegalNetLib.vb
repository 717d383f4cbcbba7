' Stand-in for the Legal store's client library: the store is a folder, named by the LEGAL_STORE
' environment variable, holding <case ID>/<document name>_<act ID>.<extension>.
Imports System.Text.RegularExpressions

Namespace LegalNetLib
    Friend NotInheritable Class Store
        Friend Shared Function Folder() As String
            Dim name = Environment.GetEnvironmentVariable("LEGAL_STORE")
            Return Directory.CreateDirectory(If(name, Path.Combine(Path.GetTempPath(), "LegalStore"))).FullName
        End Function

        Friend Shared Function Documents(pattern As String) As String()
            Return Directory.GetFiles(Folder(), pattern, SearchOption.AllDirectories)
        End Function

        Friend Shared Function ActID(file As String) As Integer
            Return Val(Regex.Match(Path.GetFileNameWithoutExtension(file), "(?<=_)\d+$").Value)
        End Function

        Friend Shared Function Import(file As String, caseId As Integer, docName As String) As Integer
            Dim newId = Documents("*").Select(AddressOf ActID).DefaultIfEmpty().Max() + 1
            Dim caseFolder = Directory.CreateDirectory(Path.Combine(Folder(), CStr(caseId))).FullName
            IO.File.Copy(file, Path.Combine(caseFolder, docName & "_" & newId & Path.GetExtension(file)))
            Return newId
        End Function

        Friend Shared Function Ask(title As String, ParamArray fields As Control()) As Boolean
            Using form As New Form With {.Text = title, .AutoSize = True}
                Dim panel As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True}
                For Each field In fields
                    field.Width = 300
                    panel.Controls.AddRange({New Label With {.Text = field.AccessibleName}, field})
                Next
                form.AcceptButton = New Button With {.Text = "אישור", .DialogResult = DialogResult.OK}
                panel.Controls.AddRange({form.AcceptButton, New Button With {.Text = "ביטול", .DialogResult = DialogResult.Cancel}})
                form.Controls.Add(panel)
                Return form.ShowDialog() = DialogResult.OK
            End Using
        End Function
    End Class
End Namespace

Namespace LegalNetLib.Shared
    Public Class FileIO
        Public Shared Function GetTempFolder() As String
            Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "LegalTemp")).FullName
        End Function

        Public Shared Function GetTempFileInDirectory(folder As String, extension As String) As String
            Return Path.Combine(folder, Guid.NewGuid().ToString("N") & "." & extension)
        End Function

        Public Shared Sub DeleteFileSafe(file As String)
            Try
                IO.File.Delete(file)
            Catch
            End Try
        End Sub
    End Class
End Namespace

Namespace LegalNetLib.Core
    Public Class Events
        Implements IDisposable

        Public Sub New(connect As Boolean)
        End Sub

        Public Function ImportFileAsEventDoc(file As String, caseId As Integer, docName As String, attach As Boolean, eventType As Integer) As Integer
            Return Store.Import(file, caseId, docName)
        End Function

        Public Shared Function GetFileAttachedbyActID(actId As Integer) As String
            Return Store.Documents("*").FirstOrDefault(Function(f) Store.ActID(f) = actId)
        End Function

        Public Shared Function GetFileNameWithoutExtAndActID(name As String) As String
            Return Regex.Replace(Path.GetFileNameWithoutExtension(name), "_\d+$", "")
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace

Namespace LegalNetLib.WorkFlow
    Public Class Matter
        Public Property ID As Integer
    End Class

    Public Class SaveAsResult
        Public Property Matter As Matter
        Public Property FileName As String
    End Class

    Public Class OpenResult
        Public Property Attachment As String
    End Class

    Public Class DocWorkFlow
        Public Function SaveAsDialog(fileName As String) As SaveAsResult
            Dim caseBox As New TextBox With {.Name = "Case", .AccessibleName = "תיק"}
            Dim nameBox As New TextBox With {.Name = "DocName", .AccessibleName = "מסמך", .Text = fileName}
            If Not Store.Ask("תיוק בליגל", caseBox, nameBox) Then Return Nothing
            Return New SaveAsResult With {.Matter = New Matter With {.ID = Val(caseBox.Text)}, .FileName = nameBox.Text}
        End Function

        Public Function OpenDiaolgXlsInExcelApp() As OpenResult
            Dim folder = Store.Folder()
            Dim list As New ListBox With {.Name = "Files", .AccessibleName = "חוברות"}
            list.Items.AddRange(Store.Documents("*.xls*").Select(Function(f) f.Substring(folder.Length + 1)).ToArray())
            If Not Store.Ask("פתח מליגל", list) OrElse list.SelectedItem Is Nothing Then Return Nothing
            Return New OpenResult With {.Attachment = Path.Combine(folder, list.SelectedItem)}
        End Function
    End Class
End Namespace
