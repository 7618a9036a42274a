Imports Inventor
Imports System.Runtime.InteropServices

Namespace EngraveTextAddIn
''' <summary>
''' This GUID must match g_simpleAddInClientID, which AddToUserInterface passes as the client id of
''' the button definition.
''' </summary>
<GuidAttribute("8c60d4d2-355d-4a65-9c67-22788614d53c"), ProgIdAttribute("EngraveTextAddIn.StandardAddInServer")> _
Public Class StandardAddInServer
    Implements Inventor.ApplicationAddInServer

    Private WithEvents m_uiEvents As UserInterfaceEvents
    Private WithEvents oBtnCreateEngravingText As ButtonDefinition

#Region "ApplicationAddInServer Members"

    Public Sub Activate(ByVal addInSiteObject As Inventor.ApplicationAddInSite, ByVal firstTime As Boolean) Implements Inventor.ApplicationAddInServer.Activate

        ' This method is called by Inventor when it loads the addin.
        ' The AddInSiteObject provides access to the Inventor Application object.
        ' The FirstTime flag indicates if the addin is loaded for the first time.

        ' Initialize Inventor Application object
        g_inventorApplication = addInSiteObject.Application()

        ' Initialize UserInterfaceEvents object
        m_uiEvents = g_inventorApplication.UserInterfaceManager.UserInterfaceEvents
        ' The button definition is made on every load, but the controls only on the first; later
        ' loads rely on Inventor keeping them, and a ribbon reset is handled in OnResetRibbonInterface.
        AddToUserInterface(firstTime)

    End Sub

    Public Sub Deactivate() Implements Inventor.ApplicationAddInServer.Deactivate

        ' This method is called by Inventor when the AddIn is unloaded.
        ' The AddIn will be unloaded either manually by the user or
        ' when the Inventor session is terminated

        ' Release the handle to the Inventor UserInterfaceEvents object
        m_uiEvents = Nothing

        ' Release the button definition and its OnExecute handler
        oBtnCreateEngravingText = Nothing

        ' Release the handle to Inventor.Application object
        g_inventorApplication = Nothing

        ' Release objects
        System.GC.Collect()
        ' Collecting and then waiting for finalizers makes the runtime release the Inventor COM
        ' wrappers now instead of at some later collection.
        System.GC.WaitForPendingFinalizers()

    End Sub

    Public ReadOnly Property Automation() As Object Implements Inventor.ApplicationAddInServer.Automation

        ' This property is provided to allow the AddIn to expose an API 
        ' of its own to other programs. Typically, this  would be done by
        ' implementing the AddIn's API interface in a class and returning 
        ' that class object through this property.

        Get
            Return Nothing
        End Get

    End Property

    Public Sub ExecuteCommand(ByVal commandID As Integer) Implements Inventor.ApplicationAddInServer.ExecuteCommand

        ' Note:this method is now obsolete, you should use the 
        ' ControlDefinition functionality for implementing commands.

    End Sub

#End Region

    Private Sub AddToUserInterface(Optional ByVal addControls As Boolean = True)

        ' Create a new button definition, once per load: a ribbon reset keeps it.
        Dim oCtlDefs As ControlDefinitions = g_inventorApplication.CommandManager.ControlDefinitions
        ' The same bitmap is used for the small and the large icon. The client id ties the
        ' definition to this add-in.
        If oBtnCreateEngravingText Is Nothing Then oBtnCreateEngravingText = oCtlDefs.AddButtonDefinition("Engrave Text", "id_cm_EngraveText", CommandTypesEnum.kShapeEditCmdType, g_simpleAddInClientID, "Engrave Text", "Engrave Text", PictureDispConverter.ToIPictureDisp(My.Resources.EngraveText), PictureDispConverter.ToIPictureDisp(My.Resources.EngraveText), ButtonDisplayEnum.kAlwaysDisplayText)
        If Not addControls Then Exit Sub

        'Get handle to the ribbons and tabs
        Dim oUserInterfaceManager As UserInterfaceManager
        oUserInterfaceManager = g_inventorApplication.UserInterfaceManager
        Dim oAssemblyRibbon As Ribbon
        Dim oAssemblyTabs As RibbonTabs
        Dim oSketchTabAssembly As RibbonTab
        Dim oSketchPanelAssembly As RibbonPanel
        Dim oPartRibbon As Ribbon
        Dim oPartTabs As RibbonTabs
        Dim oSketchTabPart As RibbonTab
        Dim oSketchPanelPart As RibbonPanel

        'get assembly RibbonPanel we want to customize.            
        oAssemblyRibbon = oUserInterfaceManager.Ribbons.Item("Assembly")
        oAssemblyTabs = oAssemblyRibbon.RibbonTabs
        ' These are Inventor's internal ribbon, tab and panel names. If any lookup here throws,
        ' the part panel below never gets the button.
        oSketchTabAssembly = oAssemblyTabs.Item("id_TabSketch")
        oSketchPanelAssembly = oSketchTabAssembly.RibbonPanels.Item("id_PanelA_2DSketchDraw")
        ' One ButtonDefinition is placed on both panels, so the single OnExecute handler serves
        ' assembly and part sketches alike.
        oSketchPanelAssembly.CommandControls.AddButton(oBtnCreateEngravingText, True, True)

        'get part RibbonPanel we want to customize.            
        oPartRibbon = oUserInterfaceManager.Ribbons.Item("Part")
        oPartTabs = oPartRibbon.RibbonTabs
        oSketchTabPart = oPartTabs.Item("id_TabSketch")
        oSketchPanelPart = oSketchTabPart.RibbonPanels.Item("id_PanelP_2DSketchDraw")
        oSketchPanelPart.CommandControls.AddButton(oBtnCreateEngravingText, True, True)

    End Sub

    Private Sub m_uiEvents_OnResetRibbonInterface(ByVal Context As Inventor.NameValueMap) Handles m_uiEvents.OnResetRibbonInterface

        AddToUserInterface()

    End Sub

    Private Sub oBtnCreateEngravingText_OnExecute(ByVal Context As Inventor.NameValueMap) Handles oBtnCreateEngravingText.OnExecute

        ' The dialog is created before the sketch check; if the check fails it is simply never
        ' shown.
        Dim oEngraveText As New EngraveTextDialog

        Dim oDoc As Document = g_inventorApplication.ActiveDocument

        'Make sure a sketch is active
        If Not (TypeOf (g_inventorApplication.ActiveEditObject) Is Sketch) Then
            MsgBox("A sketch must be active to Create Engrave Text.")
            Exit Sub
        End If

        'Set default text to part number
        Dim sTextStr As String = ""
        ' A missing property or a Nothing value throws here, and the text box then keeps its
        ' designer default.
        Try
            sTextStr = oDoc.PropertySets("Design Tracking Properties")("Part Number").Value.ToString
            oEngraveText.txtTextToEngrave.Text = sTextStr
        Catch ex As System.Exception

        End Try


        ' Any other document type falls through and shows the dialog with no sketch assigned.
        If (oDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject) Then
            Dim oAsmDoc As AssemblyDocument
            ' This is an implicit late-bound conversion; the DocumentType test above keeps it from
            ' throwing InvalidCastException.
            oAsmDoc = oDoc

            Try
                Dim oActiveSketch As Inventor.PlanarSketch = Nothing

                Try
                    ' If the activated object is not a PlanarSketch, the exception is swallowed
                    ' and oActiveSketch stays Nothing.
                    oActiveSketch = oAsmDoc.ActivatedObject

                Catch ex As System.Exception
                    'If this command was clicked while the sketch is activated
                    'then an error will be thrown.
                End Try

                If oActiveSketch IsNot Nothing Then
                    ' This must be set before Show, as with the part branch below.
                    oEngraveText.oSketch = oActiveSketch
                End If

            Catch ex As System.Exception

            End Try

        ElseIf (oDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject) Then
            Dim oPartDoc As PartDocument
            oPartDoc = oDoc

            Try
                Dim oActiveSketch As Inventor.PlanarSketch = Nothing

                Try
                    oActiveSketch = oPartDoc.ActivatedObject
                Catch ex As System.Exception
                    'If this command was clicked while the sketch is activated
                    'then an error will be thrown.
                End Try

                If oActiveSketch IsNot Nothing Then
                    oEngraveText.oSketch = oActiveSketch 'Make sure you do this before the dialog is shows so things get set correctly.
                End If

            Catch ex As System.Exception

            End Try

        End If

        ' Disable user-interaction so that we can select using selection prefilters
        g_inventorApplication.UserInterfaceManager.UserInteractionDisabled = True
        ' Show is modeless, so this handler returns while the dialog is still open, and user
        ' interaction stays disabled after it returns.
        oEngraveText.Show()

    End Sub
End Class
End Namespace
