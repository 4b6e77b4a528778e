' Stand-in for Office's runtime for add-ins (VSTO, Microsoft.Office.Tools): the add-in's base class,
' its factory and its ribbon controls. A host (stubs/PowerPoint) does Office's part through
' IAddInEntryPoint and the Perform... members of the ribbon controls.
Imports System.ComponentModel
Imports System.Drawing
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Ribbon

Namespace Microsoft.Office.Tools
    ''' <summary>What the host calls on a loaded add-in, in this order.</summary>
    Public Interface IAddInEntryPoint
        Sub Initialize()
        Sub InitializeDataBindings()
        Function CreateRibbons() As List(Of RibbonBase)
        Sub FinishInitialization()
        Sub Shutdown()
    End Interface

    Public MustInherit Class AddInBase
        Implements IAddInEntryPoint
        Private ReadOnly _serviceProvider As IServiceProvider
        Private ReadOnly _factory As Factory

        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Protected Sub New(factory As Factory, serviceProvider As IServiceProvider, primaryCookie As String, identifier As String)
            _factory = factory
            _serviceProvider = serviceProvider
        End Sub

        ''' <summary>The host's objects, such as its Application, come from its service provider.</summary>
        Protected Function GetHostItem(Of T)(type As Type, name As String) As T
            ' Only the type reaches the service provider and the name is ignored, so two host
            ' items of the same type cannot be told apart in this stub; VSTO's own GetHostItem
            ' asks the host for the item by both type and name.
            Return CType(_serviceProvider.GetService(type), T)
        End Function

        ' No document-level cached data exists in an application add-in.
        Protected ReadOnly Property DataHost As Object
            Get
                Return Nothing
            End Get
        End Property

        Protected Sub BeginInit()
        End Sub

        Protected Sub EndInit()
        End Sub

        Protected Overridable Sub Initialize()
        End Sub

        Protected Overridable Sub FinishInitialization()
        End Sub

        Protected Overridable Sub InitializeDataBindings()
        End Sub

        Protected Overridable Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub

        Private Sub HostInitialize() Implements IAddInEntryPoint.Initialize
            Initialize()
        End Sub

        Private Sub HostInitializeDataBindings() Implements IAddInEntryPoint.InitializeDataBindings
            InitializeDataBindings()
        End Sub

        Private Sub HostFinishInitialization() Implements IAddInEntryPoint.FinishInitialization
            FinishInitialization()
        End Sub

        Private Sub HostShutdown() Implements IAddInEntryPoint.Shutdown
            OnShutdown()
        End Sub

        ''' <summary>One instance of each ribbon class of the add-in's assembly.</summary>
        Private Function CreateRibbons() As List(Of RibbonBase) Implements IAddInEntryPoint.CreateRibbons
            Return Me.GetType().Assembly.GetTypes().
                Where(Function(t) t.IsSubclassOf(GetType(RibbonBase)) AndAlso Not t.IsAbstract AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing).
                Select(Function(t) CType(Activator.CreateInstance(t), RibbonBase)).ToList()
        End Function
    End Class

    Public Class Factory
        Private ReadOnly _ribbonFactory As New RibbonFactory

        Public Function GetRibbonFactory() As RibbonFactory
            Return _ribbonFactory
        End Function

        Public Function CreateCustomTaskPaneCollection(hostItem As Object, hostContext As Object, primaryCookie As String, identifier As String, container As Object) As CustomTaskPaneCollection
            ' This stub ignores every argument and returns an empty collection, whereas VSTO's
            ' factory ties the collection to the host item so that panes added to it appear in the
            ' host's windows.
            Return New CustomTaskPaneCollection
        End Function
    End Class

    ' The add-in shows no task panes; the collection only takes part in initialization.
    Public Class CustomTaskPaneCollection
        Implements IDisposable

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Ribbon
    Public Enum RibbonControlIdType
        Custom
        Office
    End Enum

    Public Class RibbonControlEventArgs
        Inherits EventArgs
        Public ReadOnly Property Control As RibbonControl

        Public Sub New(control As RibbonControl)
            Me.Control = control
        End Sub
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>Makes the ribbon objects and keeps the ribbons made with it.</summary>
    Public Class RibbonFactory
        Friend ReadOnly Ribbons As New List(Of RibbonBase)

        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function

        Public Function CreateRibbonToggleButton() As RibbonToggleButton
            Return New RibbonToggleButton
        End Function

        Public Function CreateRibbonDropDown() As RibbonDropDown
            Return New RibbonDropDown
        End Function

        Public Function CreateRibbonDropDownItem() As RibbonDropDownItem
            Return New RibbonDropDownItem
        End Function

        Public Function CreateRibbonDialogLauncher() As RibbonDialogLauncher
            Return New RibbonDialogLauncher
        End Function
    End Class

    Public Class RibbonBase
        Inherits Component
        Public ReadOnly Property Factory As RibbonFactory
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public Property Name As String
        Public Property RibbonType As String

        Public Event Load(sender As Object, e As RibbonUIEventArgs)

        Public Sub New(factory As RibbonFactory)
            Me.Factory = factory
            factory.Ribbons.Add(Me)
        End Sub

        ''' <summary>The host calls this when the ribbon is first shown.</summary>
        Public Sub PerformLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonCollectionBase
        Private ReadOnly _factory As RibbonFactory

        Public Sub New(factory As RibbonFactory)
            _factory = factory
        End Sub

        Public Function GetRibbon(Of T As RibbonBase)() As T
            Return _factory.Ribbons.OfType(Of T)().FirstOrDefault()
        End Function
    End Class

    Public Class RibbonComponent
        Public Property Label As String
        Public Property Name As String

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonControlId
        Public Property ControlIdType As RibbonControlIdType
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent
        Public ReadOnly Property ControlId As New RibbonControlId
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonControl
        Inherits RibbonComponent
        Public Property Image As Image
        Public Property ShowImage As Boolean
        Public Property ControlSize As RibbonControlSize
    End Class

    Public Class RibbonGroup
        Inherits RibbonComponent
        Public ReadOnly Property Items As New List(Of RibbonControl)
        ' Nothing when the group has no dialog launcher.
        Public Property DialogLauncher As RibbonDialogLauncher

        Public Event DialogLauncherClick(sender As Object, e As RibbonControlEventArgs)

        Public Sub PerformDialogLauncherClick()
            RaiseEvent DialogLauncherClick(Me, New RibbonControlEventArgs(DialogLauncher))
        End Sub
    End Class

    Public Class RibbonDialogLauncher
        Inherits RibbonControl
    End Class

    Public Class RibbonButton
        Inherits RibbonControl
        Public Event Click(sender As Object, e As RibbonControlEventArgs)

        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    ''' <summary>Setting Checked from code raises nothing; a click flips it, then raises Click.</summary>
    Public Class RibbonToggleButton
        Inherits RibbonControl
        Public Property Checked As Boolean
        Public Event Click(sender As Object, e As RibbonControlEventArgs)

        Public Sub PerformClick()
            Checked = Not Checked
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonDropDownItem
        Public Property Label As String
    End Class

    ''' <summary>Setting SelectedItemIndex from code raises nothing; a choice made by the user does.</summary>
    Public Class RibbonDropDown
        Inherits RibbonControl
        Public ReadOnly Property Items As New List(Of RibbonDropDownItem)
        Public Property SelectedItemIndex As Integer
        Public Property SizeString As String
        Public Event SelectionChanged(sender As Object, e As RibbonControlEventArgs)

        Public ReadOnly Property SelectedItem As RibbonDropDownItem
            Get
                Return Items(SelectedItemIndex)
            End Get
        End Property

        Public Sub PerformSelect(index As Integer)
            SelectedItemIndex = index
            RaiseEvent SelectionChanged(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class
End Namespace
