' Stand-in for Office's shared type library (Microsoft.Office.Core) and the runtime's startup
' attribute: the members the add-in names, nothing more.
Namespace Microsoft.Office.Core
    ''' <summary>
    ''' Ends at msoInkComment, whereas Office's MsoShapeType goes on with later shape types such as
    ''' msoSmartArt (24).
    ''' </summary>
    Public Enum MsoShapeType
        msoShapeTypeMixed = -2
        msoAutoShape = 1
        msoCallout = 2
        msoChart = 3
        msoComment = 4
        msoFreeform = 5
        msoGroup = 6
        msoEmbeddedOLEObject = 7
        msoFormControl = 8
        msoLine = 9
        msoLinkedOLEObject = 10
        msoLinkedPicture = 11
        msoOLEControlObject = 12
        msoPicture = 13
        msoPlaceholder = 14
        msoTextEffect = 15
        msoMedia = 16
        msoTextBox = 17
        msoScriptAnchor = 18
        msoTable = 19
        msoCanvas = 20
        msoDiagram = 21
        msoInk = 22
        msoInkComment = 23
    End Enum

    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum
End Namespace

Namespace Microsoft.VisualStudio.Tools.Applications.Runtime
    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class StartupObjectAttribute
        Inherits Attribute

        Public Sub New(index As Integer)
        End Sub
    End Class
End Namespace
