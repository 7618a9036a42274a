Imports EngraveTextAddIn
Imports Application = Inventor.Application
Imports Forms = System.Windows.Forms.Application

Public Class EngraveTextTests

    ''' <summary>
    ''' Builds a host around a part document unless one is given, with the sketch as both the
    ''' document's ActivatedObject and the application's ActiveEditObject, and part number EN-42. It
    ''' then creates the add-in through its ProgId and activates it. oAddIn is ByRef so that a test
    ''' can call Deactivate later, and bFirstTime is passed straight through to Activate.
    ''' </summary>
    Private Shared Function LoadAddIn(ByVal oSketch As Object, Optional ByVal oDoc As Document = Nothing, Optional ByRef oAddIn As ApplicationAddInServer = Nothing, Optional ByVal bFirstTime As Boolean = True) As Application
        If oDoc Is Nothing Then oDoc = New PartDocument
        oDoc.ActivatedObject = oSketch
        oDoc.PropertySets("Design Tracking Properties")("Part Number").Value = "EN-42"
        Dim oApp As New Application With {.ActiveDocument = oDoc, .ActiveEditObject = oSketch}
        oAddIn = CreateObject("EngraveTextAddIn.StandardAddInServer")
        oAddIn.Activate(New ApplicationAddInSite With {.Application = oApp}, bFirstTime)
        Return oApp
    End Function

    Private Shared Function SketchPanels(ByVal oApp As Application) As RibbonPanel()
        Dim oRibbons As Ribbons = oApp.UserInterfaceManager.Ribbons
        ' Index 0 is the part panel and index 1 the assembly panel; ClickEngraveText always clicks
        ' the first control of the part panel.
        Return {oRibbons("Part").RibbonTabs("id_TabSketch").RibbonPanels("id_PanelP_2DSketchDraw"),
                oRibbons("Assembly").RibbonTabs("id_TabSketch").RibbonPanels("id_PanelA_2DSketchDraw")}
    End Function

    Private Shared Function ClickEngraveText(ByVal oApp As Application) As EngraveTextDialog
        SketchPanels(oApp)(0).CommandControls(0).ControlDefinition.Execute()
        ' Execute raises OnExecute synchronously, so any dialog the click opened is already in
        ' OpenForms when it returns. The dialog therefore must not block here. Nothing is returned
        ' when the click opened no dialog.
        Return Forms.OpenForms.OfType(Of EngraveTextDialog).LastOrDefault()
    End Function

    ''' <summary>Runs the action, answers the message box that it shows and returns the message.</summary>
    Private Shared Function MessageShownBy(ByVal oAction As Action) As String
        Dim sMessage As String = Nothing
        ' Idle fires inside the modal loop that MsgBox runs, so this handler reads and closes the
        ' box before oAction returns.
        Dim oAnswer As EventHandler =
            Sub()
                ' The box is found by its type name and its text is read from a private field by
                ' reflection. If no form has that name, sMessage stays Nothing.
                For Each oBox In Forms.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                    sMessage = oBox.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oBox)
                    oBox.Close()
                Next
            End Sub
        AddHandler Forms.Idle, oAnswer
        oAction()
        RemoveHandler Forms.Idle, oAnswer
        Return sMessage
    End Function

    <Fact>
    Public Sub FirstLoadPlacesTheButtonOnBothSketchPanelsAndLaterLoadsOnlyDefineIt()
        ' With FirstTime False, no control is placed on either panel. The button definition is
        ' still registered under id_cm_EngraveText and can be executed. With no sketch in edit,
        ' executing it only shows the message.
        Dim oApp As Application = LoadAddIn(Nothing, Nothing, Nothing, False)
        Assert.All(SketchPanels(oApp), Sub(p) Assert.Empty(p.CommandControls))
        Assert.Equal("A sketch must be active to Create Engrave Text.", MessageShownBy(Sub() oApp.CommandManager.ControlDefinitions("id_cm_EngraveText").Execute()))

        ' A first load puts exactly one control on each of the two panels, linked to the add-in's
        ' client ID and given an icon.
        oApp = LoadAddIn(Nothing)
        For Each oPanel In SketchPanels(oApp)
            Dim oButton As ButtonDefinition = Assert.Single(oPanel.CommandControls).ControlDefinition
            Assert.Equal("id_cm_EngraveText", oButton.InternalName)
            Assert.Equal(g_simpleAddInClientID, oButton.ClientId)
            Assert.NotNull(oButton.StandardIcon)
        Next
    End Sub

    <Fact>
    Public Sub RibbonResetPutsTheButtonBack()
        Dim oApp As Application = LoadAddIn(Nothing)
        ' The reset empties every panel and then raises OnResetRibbonInterface, so a single
        ' control per panel means the add-in's handler added the button back exactly once.
        oApp.UserInterfaceManager.ResetRibbonInterface()
        Assert.All(SketchPanels(oApp), Sub(p) Assert.Equal("Engrave Text", Assert.Single(p.CommandControls).ControlDefinition.DisplayName))
    End Sub

    <Fact>
    Public Sub DeactivateReleasesTheEventsAndTheApplication()
        Dim oAddIn As ApplicationAddInServer = Nothing
        Dim oApp As Application = LoadAddIn(Nothing, Nothing, oAddIn)
        ' After Deactivate, the global application is Nothing and a reset leaves the panels empty,
        ' which shows the reset handler is no longer attached.
        oAddIn.Deactivate()
        Assert.Null(g_inventorApplication)
        oApp.UserInterfaceManager.ResetRibbonInterface()
        Assert.All(SketchPanels(oApp), Sub(p) Assert.Empty(p.CommandControls))
    End Sub

    <Fact>
    Public Sub ClickOpensTheDialogOnlyWithASketchInEditAndClosingReenablesInteraction()
        Dim oDialog As EngraveTextDialog = Nothing
        ' With no sketch in edit, the click shows the message and opens no dialog.
        Assert.Equal("A sketch must be active to Create Engrave Text.", MessageShownBy(Sub() oDialog = ClickEngraveText(LoadAddIn(Nothing))))
        Assert.Null(oDialog)

        For Each oDoc As Document In {New PartDocument, New AssemblyDocument}
            Dim oSketch As New PlanarSketch
            Dim oApp As Application = LoadAddIn(oSketch, oDoc)
            oDialog = ClickEngraveText(oApp)
            Assert.Same(oSketch, oDialog.oSketch)
            ' The text box starts with the document's part number, set to EN-42 by LoadAddIn.
            Assert.Equal("EN-42", oDialog.txtTextToEngrave.Text)
            ' Interaction is disabled for as long as the dialog is open. Only the dialog's
            ' FormClosed handler turns it back on, which is why Cancel must leave it False.
            Assert.True(oApp.UserInterfaceManager.UserInteractionDisabled)
            oDialog.btnCancel.PerformClick()
            Assert.False(oDialog.Visible)
            Assert.False(oApp.UserInterfaceManager.UserInteractionDisabled)
            Assert.Empty(oSketch.SketchLines)
        Next
    End Sub

    <Fact>
    Public Sub OkDrawsTheTextAsClosedChainsOfLinesPlacedByTheJustification()
        ' k picks matching justifications: 0 is left and bottom, 1 is center and middle, 2 is
        ' right and top.
        For k As Integer = 0 To 2
            Dim oSketch As New PlanarSketch
            Dim oDialog As EngraveTextDialog = ClickEngraveText(LoadAddIn(oSketch))
            oDialog.txtTextToEngrave.Text = "TO"
            oDialog.txtHeight.Text = "2"
            For Each oButton In {({oDialog.rbLeft, oDialog.rbCenter, oDialog.rbRight})(k), ({oDialog.rbBottom, oDialog.rbMiddle, oDialog.rbTop})(k)}
                oButton.Checked = True
            Next
            Assert.Null(MessageShownBy(Sub() oDialog.btnOK.PerformClick()))
            Assert.False(oDialog.Visible)

            ' A chain starts where a line does not start on the previous line's end, and must end on its own start.
            Dim oChains As New List(Of List(Of SketchLine))
            ' A line continues a chain only when its start is the very SketchPoint object that
            ' ends the previous line (IsNot compares references). AddClosedProfile passes that
            ' object, and the stub's ToSketchPoint keeps it unchanged.
            For Each oLine In oSketch.SketchLines
                If oChains.Count = 0 OrElse oLine.StartSketchPoint IsNot oChains.Last().Last().EndSketchPoint Then oChains.Add(New List(Of SketchLine))
                oChains.Last().Add(oLine)
            Next
            ' "TO" outlines to three loops: the T, and the outer and inner edges of the O.
            Assert.Equal(3, oChains.Count)
            Assert.All(oChains, Sub(c) Assert.Same(c.First().StartSketchPoint, c.Last().EndSketchPoint))

            ' Upright, the T's bar is at the top and wider than its stem.
            Dim oT = oChains(0).Select(Function(l) l.StartSketchPoint.Geometry)
            ' Width(dY) is the horizontal span of the T's points that lie within 0.001 of height
            ' dY.
            Dim Width = Function(dY As Double) oT.Where(Function(p) Math.Abs(p.Y - dY) < 0.001).Max(Function(p) p.X) - oT.Where(Function(p) Math.Abs(p.Y - dY) < 0.001).Min(Function(p) p.X)
            ' Since the dialog flips y, the T's bar has the greatest sketch Y and the foot of its
            ' stem the least. The bar must be more than three times as wide as the stem.
            Assert.True(Width(oT.Max(Function(p) p.Y)) > 3 * Width(oT.Min(Function(p) p.Y)))

            Dim oPoints = oSketch.SketchLines.Select(Function(l) l.StartSketchPoint.Geometry)
            Dim dMinX As Double = oPoints.Min(Function(p) p.X), dMaxX As Double = oPoints.Max(Function(p) p.X)
            Dim dMinY As Double = oPoints.Min(Function(p) p.Y), dMaxY As Double = oPoints.Max(Function(p) p.Y)
            ' The height of 2 scales the em size, and the glyph bounds lie inside the em, so the
            ' drawn height falls between 1 and 2.
            Assert.InRange(dMaxY - dMinY, 1.0, 2.0)
            ' For k = 0, minX is 0 (left). For k = 1, minX plus half the width is 0 (centred). For
            ' k = 2, minX plus the whole width, i.e. maxX, is 0 (right). Y works the same way:
            ' bottom gives minY = 0 and top gives maxY = 0. Start points alone are enough, because
            ' in a closed chain every end point is also some line's start.
            Assert.Equal(0.0, dMinX + k / 2 * (dMaxX - dMinX), 6)
            Assert.Equal(0.0, dMinY + k / 2 * (dMaxY - dMinY), 6)
        Next
    End Sub

    <Fact>
    Public Sub OkTellsTheUserOfEmptyTextABadHeightOrNoPlanarSketchAndDrawsNothing()
        Dim oSketch As New PlanarSketch
        Dim oDialog As EngraveTextDialog = ClickEngraveText(LoadAddIn(oSketch))
        ' Each case gives text, height and the expected message. The dialog must stay open after
        ' each one so that the user can correct the input.
        For Each oCase In {("", "1", "Enter the text to engrave."), ("A", "0", "The height must be a positive number."), ("A", "x", "The height must be a positive number.")}
            oDialog.txtTextToEngrave.Text = oCase.Item1
            oDialog.txtHeight.Text = oCase.Item2
            Assert.Equal(oCase.Item3, MessageShownBy(Sub() oDialog.btnOK.PerformClick()))
            Assert.True(oDialog.Visible)
        Next
        oDialog.Close()
        Assert.Empty(oSketch.SketchLines)

        ' A Sketch that is not a PlanarSketch still counts as a sketch in edit, so the dialog
        ' opens. Its oSketch is Nothing, and OK refuses with a message.
        oDialog = ClickEngraveText(LoadAddIn(New Sketch))
        Assert.Null(oDialog.oSketch)
        Assert.Equal("A planar sketch must be in edit to engrave text.", MessageShownBy(Sub() oDialog.btnOK.PerformClick()))
        Assert.True(oDialog.Visible)
        oDialog.Close()
    End Sub

    <Fact>
    Public Sub SampleCommandFunctionEngravesTheSketchInEdit()
        Dim oSketch As New PlanarSketch
        ' Sets the global application directly, without loading the add-in.
        g_inventorApplication = New Application With {.ActiveEditObject = oSketch}
        Dim oClickOK As EventHandler =
            Sub()
                ' SampleCommandFunction uses ShowDialog, so this Idle handler runs inside its
                ' modal loop. It clicks OK only for the dialog on this test's sketch and closes
                ' any other.
                For Each oDialog In Forms.OpenForms.OfType(Of EngraveTextDialog).ToList()
                    oDialog.txtTextToEngrave.Text = "A"
                    If oDialog.oSketch Is oSketch Then oDialog.btnOK.PerformClick() Else oDialog.Close()
                Next
            End Sub
        AddHandler Forms.Idle, oClickOK
        CommandFunctions.SampleCommandFunction()
        RemoveHandler Forms.Idle, oClickOK
        Assert.NotEmpty(oSketch.SketchLines)
    End Sub

    <Fact>
    Public Sub PictureDispConverterTakesABitmapOrAnIconAndWindowWrapperOwnsAWindow()
        ' ToIPictureDisp accepts both a Bitmap and an Icon.
        Assert.NotNull(PictureDispConverter.ToIPictureDisp(New System.Drawing.Bitmap(16, 16)))
        Assert.NotNull(PictureDispConverter.ToIPictureDisp(System.Drawing.SystemIcons.Application))
        Using oOwner As New Form, oDialog As New EngraveTextDialog
            oOwner.Show()
            ' WindowWrapper turns a raw window handle into an owner, so Show sets Owner to the
            ' form that holds that handle.
            oDialog.Show(New WindowWrapper(oOwner.Handle))
            Assert.Same(oOwner, oDialog.Owner)
        End Using
    End Sub

End Class
