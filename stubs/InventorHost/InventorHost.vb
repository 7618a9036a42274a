' Stand-in for Inventor loading the add-in: the CAD host is not on these machines. It does the host's part
' and no more: one part or assembly document with a planar sketch in edit ("none": no sketch in edit),
' loads the add-in by its ProgId, resets the ribbon, clicks Engrave Text and prints the sketch's lines.
' Usage: InventorHost.exe part|assembly|none [part number]
Imports Inventor

Module InventorHost

    Sub Main(ByVal args() As String)
        Dim oApp As New Inventor.Application
        Dim oDoc As Document = If(args(0) = "assembly", New AssemblyDocument, New PartDocument)
        oDoc.PropertySets("Design Tracking Properties")("Part Number").Value = If(args.Length > 1, args(1), "Part1")
        Dim oSketch As New PlanarSketch
        If args(0) <> "none" Then
            oDoc.ActivatedObject = oSketch
            oApp.ActiveEditObject = oSketch
        End If
        oApp.ActiveDocument = oDoc

        Dim oAddIn As ApplicationAddInServer = CreateObject("EngraveTextAddIn.StandardAddInServer")
        oAddIn.Activate(New ApplicationAddInSite With {.Application = oApp}, True)
        PrintPanels(oApp)
        oApp.UserInterfaceManager.ResetRibbonInterface()
        Console.WriteLine("After a ribbon reset:")
        PrintPanels(oApp)

        Dim oButton As ButtonDefinition = oApp.UserInterfaceManager.Ribbons("Part").RibbonTabs("id_TabSketch").RibbonPanels("id_PanelP_2DSketchDraw").CommandControls(0).ControlDefinition
        oButton.Execute()
        If System.Windows.Forms.Application.OpenForms.Count > 0 Then
            System.Windows.Forms.Application.Run(System.Windows.Forms.Application.OpenForms(0))
        End If

        Console.WriteLine("{0} lines in the sketch:", oSketch.SketchLines.Count)
        For Each oLine As SketchLine In oSketch.SketchLines
            Console.WriteLine("({0:0.###}, {1:0.###}) - ({2:0.###}, {3:0.###})", oLine.StartSketchPoint.Geometry.X, oLine.StartSketchPoint.Geometry.Y, oLine.EndSketchPoint.Geometry.X, oLine.EndSketchPoint.Geometry.Y)
        Next
        oAddIn.Deactivate()
    End Sub

    Private Sub PrintPanels(ByVal oApp As Inventor.Application)
        For Each sRibbon In {"Part", "Assembly"}
            For Each oPanel In oApp.UserInterfaceManager.Ribbons(sRibbon).RibbonTabs("id_TabSketch").RibbonPanels
                For Each oControl As CommandControl In oPanel.Value.CommandControls
                    Console.WriteLine("{0} / {1}: {2} ({3})", sRibbon, oPanel.Key, oControl.ControlDefinition.DisplayName, oControl.ControlDefinition.InternalName)
                Next
            Next
        Next
    End Sub

End Module
