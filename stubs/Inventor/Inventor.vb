' Stand-in for Inventor's interop assembly: Inventor, the CAD host, is not on these machines. It holds
' only the types and members that the add-in and the host stand-in call, and keeps what the add-in builds.
' The host's own acts (a click, a ribbon reset) are members that the host stand-in calls.
Namespace Inventor

    Public Interface ApplicationAddInServer
        Sub Activate(ByVal AddInSiteObject As ApplicationAddInSite, ByVal FirstTime As Boolean)
        Sub Deactivate()
        ReadOnly Property Automation() As Object
        Sub ExecuteCommand(ByVal CommandID As Integer)
    End Interface

    Public Class ApplicationAddInSite
        Public Property Application As Application
    End Class

    Public Class Application
        Public UserInterfaceManager As New UserInterfaceManager
        Public CommandManager As New CommandManager
        Public TransientGeometry As New TransientGeometry
        Public ActiveDocument As Document
        Public ActiveEditObject As Object
    End Class

    Public Class UserInterfaceManager
        Public UserInterfaceEvents As New UserInterfaceEvents
        Public Ribbons As New Ribbons
        ''' <summary>
        ''' Setting this field here only stores the value and blocks no input, unlike Inventor,
        ''' where True stops the user from interacting with the application until it is set back to
        ''' False.
        ''' </summary>
        Public UserInteractionDisabled As Boolean

        ''' <summary>
        ''' Only the Part and Assembly ribbons exist here, each with just the sketch tab and one 2D
        ''' sketch panel, while Inventor has more ribbons, tabs and panels.
        ''' </summary>
        Public Sub New()
            Ribbons.Add("Part", "id_PanelP_2DSketchDraw")
            Ribbons.Add("Assembly", "id_PanelA_2DSketchDraw")
        End Sub

        ''' <summary>The user resets the ribbon: every panel loses its controls, then the event tells the add-ins.</summary>
        Public Sub ResetRibbonInterface()
            For Each oRibbon In Ribbons.Values
                For Each oTab In oRibbon.RibbonTabs.Values
                    For Each oPanel In oTab.RibbonPanels.Values
                        oPanel.CommandControls.Clear()
                    Next
                Next
            Next
            UserInterfaceEvents.RaiseResetRibbonInterface()
        End Sub
    End Class

    Public Class UserInterfaceEvents
        Public Event OnResetRibbonInterface(ByVal Context As NameValueMap)

        Friend Sub RaiseResetRibbonInterface()
            RaiseEvent OnResetRibbonInterface(New NameValueMap)
        End Sub
    End Class

    Public Class NameValueMap
    End Class

    ' Item(name) throws KeyNotFoundException for a name that isn't there.
    Public Class Ribbons
        Inherits Dictionary(Of String, Ribbon)

        ''' <summary>A ribbon with the sketch tab and its 2D sketch panel.</summary>
        Friend Overloads Sub Add(ByVal RibbonName As String, ByVal SketchPanelName As String)
            Add(RibbonName, New Ribbon)
            Item(RibbonName).RibbonTabs.Add("id_TabSketch", New RibbonTab)
            Item(RibbonName).RibbonTabs("id_TabSketch").RibbonPanels.Add(SketchPanelName, New RibbonPanel)
        End Sub
    End Class

    Public Class Ribbon
        Public RibbonTabs As New RibbonTabs
    End Class

    Public Class RibbonTabs
        Inherits Dictionary(Of String, RibbonTab)
    End Class

    Public Class RibbonTab
        Public RibbonPanels As New RibbonPanels
    End Class

    Public Class RibbonPanels
        Inherits Dictionary(Of String, RibbonPanel)
    End Class

    Public Class RibbonPanel
        Public CommandControls As New CommandControls
    End Class

    Public Class CommandControls
        Inherits List(Of CommandControl)

        ''' <summary>
        ''' UseLargeIcon and ShowText are ignored here, whereas Inventor uses them to choose how the
        ''' control is drawn.
        ''' </summary>
        Public Function AddButton(ByVal ButtonDefinition As ButtonDefinition, ByVal UseLargeIcon As Boolean, ByVal ShowText As Boolean) As CommandControl
            Add(New CommandControl With {.ControlDefinition = ButtonDefinition})
            Return Item(Count - 1)
        End Function
    End Class

    Public Class CommandControl
        Public ControlDefinition As ButtonDefinition
    End Class

    Public Class CommandManager
        Public ControlDefinitions As New ControlDefinitions
    End Class

    Public Enum CommandTypesEnum
        kShapeEditCmdType = 1
    End Enum

    Public Enum ButtonDisplayEnum
        kAlwaysDisplayText = 1
    End Enum

    ' A session's definitions by internal name; one that is already defined throws.
    Public Class ControlDefinitions
        Inherits Dictionary(Of String, ButtonDefinition)

        ''' <summary>
        ''' Classification, DescriptionText, ToolTipText, LargeIcon and ButtonDisplay are dropped
        ''' here, unlike Inventor, which keeps them on the definition it creates.
        ''' </summary>
        Public Function AddButtonDefinition(ByVal DisplayName As String, ByVal InternalName As String, ByVal Classification As CommandTypesEnum, ByVal ClientId As String, ByVal DescriptionText As String, ByVal ToolTipText As String, ByVal StandardIcon As Object, ByVal LargeIcon As Object, ByVal ButtonDisplay As ButtonDisplayEnum) As ButtonDefinition
            Add(InternalName, New ButtonDefinition With {.DisplayName = DisplayName, .InternalName = InternalName, .ClientId = ClientId, .StandardIcon = StandardIcon})
            Return Item(InternalName)
        End Function
    End Class

    Public Class ButtonDefinition
        Public DisplayName, InternalName, ClientId As String
        Public StandardIcon As Object
        Public Event OnExecute(ByVal Context As NameValueMap)

        ''' <summary>The user clicks the button.</summary>
        Public Sub Execute()
            RaiseEvent OnExecute(New NameValueMap)
        End Sub
    End Class

    Public Enum DocumentTypeEnum
        kPartDocumentObject = 12290
        kAssemblyDocumentObject = 12291
    End Enum

    Public Class Document
        Public DocumentType As DocumentTypeEnum
        Public PropertySets As New Dictionary(Of String, Dictionary(Of String, [Property]))
        ''' <summary>The sketch in edit, for a part or an assembly.</summary>
        Public ActivatedObject As Object

        Public Sub New(ByVal DocumentType As DocumentTypeEnum)
            Me.DocumentType = DocumentType
            PropertySets.Add("Design Tracking Properties", New Dictionary(Of String, [Property]) From {{"Part Number", New [Property]}})
        End Sub
    End Class

    Public Class [Property]
        Public Value As Object
    End Class

    Public Class PartDocument
        Inherits Document
        Public Sub New()
            MyBase.New(DocumentTypeEnum.kPartDocumentObject)
        End Sub
    End Class

    Public Class AssemblyDocument
        Inherits Document
        Public Sub New()
            MyBase.New(DocumentTypeEnum.kAssemblyDocumentObject)
        End Sub
    End Class

    Public Class Sketch
    End Class

    Public Class PlanarSketch
        Inherits Sketch
        Public SketchLines As New SketchLines
    End Class

    Public Class SketchLines
        Inherits List(Of SketchLine)

        ''' <summary>Each end is a Point2d, which makes a new sketch point, or a SketchPoint, which the line then shares.</summary>
        Public Function AddByTwoPoints(ByVal StartPoint As Object, ByVal EndPoint As Object) As SketchLine
            Dim oLine As New SketchLine With {.StartSketchPoint = ToSketchPoint(StartPoint), .EndSketchPoint = ToSketchPoint(EndPoint)}
            If oLine.StartSketchPoint.Geometry.X = oLine.EndSketchPoint.Geometry.X AndAlso oLine.StartSketchPoint.Geometry.Y = oLine.EndSketchPoint.Geometry.Y Then
                Throw New ArgumentException("A sketch line needs two distinct points.")
            End If
            Add(oLine)
            Return oLine
        End Function

        Private Shared Function ToSketchPoint(ByVal Point As Object) As SketchPoint
            If TypeOf Point Is SketchPoint Then Return Point
            Return New SketchPoint With {.Geometry = Point}
        End Function
    End Class

    Public Class SketchLine
        Public StartSketchPoint, EndSketchPoint As SketchPoint
    End Class

    Public Class SketchPoint
        Public Geometry As Point2d
    End Class

    Public Class TransientGeometry
        Public Function CreatePoint2d(ByVal XCoord As Double, ByVal YCoord As Double) As Point2d
            Return New Point2d With {.X = XCoord, .Y = YCoord}
        End Function
    End Class

    Public Class Point2d
        Public X, Y As Double
    End Class

End Namespace
