' Stand-in for Excel's object model: a workbook is its file's content, on real paths.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlFileFormat
        xlOpenXMLWorkbook = 51
    End Enum

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Workbooks.LastOrDefault()
            End Get
        End Property
    End Class

    Public Class Workbooks
        Inherits List(Of Workbook)

        Public Function Open(Filename As String) As Workbook
            Dim wb As New Workbook With {.FullName = Filename, .Content = File.ReadAllBytes(Filename), .Parent = Me}
            Add(wb)
            Return wb
        End Function
    End Class

    Public Class Workbook
        Public Property FullName As String
        Friend Content As Byte()
        Friend Parent As Workbooks

        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileName(FullName)
            End Get
        End Property

        ''' <summary>
        ''' FileFormat is ignored and the bytes are written unchanged, unlike Excel, which writes
        ''' the workbook in the chosen format.
        ''' </summary>
        Public Sub SaveAs(Filename As String, Optional FileFormat As XlFileFormat = XlFileFormat.xlOpenXMLWorkbook)
            File.WriteAllBytes(Filename, Content)
            FullName = Filename
        End Sub

        Public Sub Close()
            Parent.Remove(Me)
        End Sub
    End Class
End Namespace
