Imports Inventor

Public Module Globals
    Public g_inventorApplication As Application
    ''' <summary>
    ''' Must equal the GuidAttribute on StandardAddInServer; the button definition is registered
    ''' with this unbraced form.
    ''' </summary>
    Public Const g_simpleAddInClientID As String = "8c60d4d2-355d-4a65-9c67-22788614d53c"
    Public Const g_addInClientID As String = "{8c60d4d2-355d-4a65-9c67-22788614d53c}"

    Sub Main()
        Try
            ' If Inventor is already running, then get a reference to it.
            g_inventorApplication = GetObject(, "Inventor.Application")
        Catch ex As Exception
            ' An exception indicates that Inventor is not currently running.
            MsgBox("Inventor must be running.")
            ' Stop here so the command function below never runs without an application reference.
            Exit Sub
        End Try

        CommandFunctions.SampleCommandFunction()
    End Sub

End Module
