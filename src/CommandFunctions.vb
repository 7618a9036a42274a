Imports Inventor

Public Module CommandFunctions

    ''' <summary>
    ''' Runs Engrave Text on the planar sketch in edit in g_inventorApplication. The dialog is modal, since
    ''' the standalone program ends as soon as Main returns.
    ''' </summary>
    Public Sub SampleCommandFunction()
        Dim oEngraveText As New EngraveTextDialog
        oEngraveText.oSketch = TryCast(g_inventorApplication.ActiveEditObject, PlanarSketch)
        oEngraveText.ShowDialog()
    End Sub

End Module
