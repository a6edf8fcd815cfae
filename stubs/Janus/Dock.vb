' Stand-in for Janus.Windows.UI and Janus.Windows.UI.Dock (commercial, not served): the panel
' manager docks each registered panel on its container form as AddDockPanelInfo says; a panel's
' inner container fills it. Floating layouts and captions are not drawn.
Namespace Janus.Windows.UI

    Public Enum InheritableBoolean
        [Default]
        [True]
        [False]
    End Enum

End Namespace

Namespace Janus.Windows.UI.Dock

    Public Enum PanelDockStyle
        Left
        Right
        Top
        Bottom
        Fill
    End Enum

    Public Enum PanelInnerAreaStyle
        [Default]
        UseFormatStyle
    End Enum

    Public Class UIPanelInnerContainer
        Inherits Panel
    End Class

    Public Class UIPanel
        Inherits Panel
        Implements System.ComponentModel.ISupportInitialize

        Private mInnerContainer As UIPanelInnerContainer

        Public Property Id As Guid
        Public Property CaptionVisible As InheritableBoolean
        Public Property InnerAreaStyle As PanelInnerAreaStyle

        Public Property InnerContainer As UIPanelInnerContainer
            Get
                Return mInnerContainer
            End Get
            Set(value As UIPanelInnerContainer)
                mInnerContainer = value
                value.Dock = DockStyle.Fill
                Controls.Add(value)
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class PanelSettings
        Public Property AutoHideButtonVisible As Boolean
        Public Property BorderCaption As Boolean
        Public Property BorderPanel As Boolean
        Public Property CloseButtonVisible As Boolean
    End Class

    Public Class UIPanelManager
        Inherits System.ComponentModel.Component
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly mDockInfo As New List(Of KeyValuePair(Of Guid, Tuple(Of PanelDockStyle, Size)))

        Public Sub New(container As System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        Public Property ContainerControl As ContainerControl
        Public ReadOnly Property DefaultPanelSettings As New PanelSettings
        Public Property SplitterSize As Integer
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager
        Public ReadOnly Property Panels As New List(Of UIPanel)

        Public Sub BeginPanelInfo()
            mDockInfo.Clear()
        End Sub

        Public Sub AddDockPanelInfo(id As Guid, dockStyle As PanelDockStyle, size As Size, visible As Boolean)
            ' A panel registered with visible False gets no entry, so EndInit never docks it or
            ' adds it to ContainerControl; it stays off the form instead of being kept closed and
            ' ready to show.
            If visible Then mDockInfo.Add(New KeyValuePair(Of Guid, Tuple(Of PanelDockStyle, Size))(id, Tuple.Create(dockStyle, size)))
        End Sub

        Public Sub AddFloatingPanelInfo(id As Guid, location As Point, size As Size, visible As Boolean)
        End Sub

        Public Sub EndPanelInfo()
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        ''' <summary>
        ''' Docks each panel once the designer has finished setting it up.
        ''' </summary>
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            For Each info In mDockInfo
                Dim panel As UIPanel = Panels.Find(Function(p) p.Id = info.Key)
                If panel Is Nothing Then Continue For
                Select Case info.Value.Item1
                    Case PanelDockStyle.Top : panel.Dock = DockStyle.Top
                    Case PanelDockStyle.Bottom : panel.Dock = DockStyle.Bottom
                    Case PanelDockStyle.Left : panel.Dock = DockStyle.Left
                    Case PanelDockStyle.Right : panel.Dock = DockStyle.Right
                    Case Else : panel.Dock = DockStyle.Fill
                End Select
                panel.Size = info.Value.Item2
                If ContainerControl IsNot Nothing AndAlso Not ContainerControl.Controls.Contains(panel) Then ContainerControl.Controls.Add(panel)
            Next
        End Sub
    End Class

End Namespace
