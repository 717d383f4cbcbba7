' The add-in's start, as an Office add-in's generated parts hold it.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Ribbon

Public Module AddInGlobals
    ''' <summary>
    ''' Shared handle to the Excel application, set by ThisAddIn_Startup and cleared by
    ''' ThisAddIn_Shutdown; the tests read it between those calls.
    ''' </summary>
    Public oApp As Excel.Application
End Module

Public Class ThisAddIn
    Public Application As Excel.Application

    Public Sub ThisAddIn_Startup()
        oApp = Application
    End Sub

    Public Sub ThisAddIn_Shutdown()
        oApp = Nothing
    End Sub

    Public Function CreateRibbonObjects() As RibbonBase()
        ' Gives a single ribbon, so callers such as Host.Start take element 0.
        Return {New RibbonMain}
    End Function
End Class

Friend NotInheritable Class Globals
    Friend NotInheritable Class Factory
        Friend Shared Function GetRibbonFactory() As RibbonFactory
            Return New RibbonFactory
        End Function
    End Class
End Class
