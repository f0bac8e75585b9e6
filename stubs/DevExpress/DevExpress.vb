' Stand-in for DevExpress's controls library: only the members that MainView uses, each doing its
' plain work on the Windows Forms class beneath it. Skins are kept, not drawn.
Namespace DevExpress.Utils
    Public Enum DefaultBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
        Public Property UseFont As Boolean
        Public Property UseForeColor As Boolean
    End Class

    ' The colours and font of a control, each applied to it when its option is set.
    Public Class AppearanceObject
        Public Property BackColor As Color
        Public Property Font As Font
        Public Property ForeColor As Color
        Public ReadOnly Property Options As New AppearanceOptions

        Public Sub ApplyTo(control As Control)
            If Options.UseBackColor Then control.BackColor = BackColor
            If Options.UseFont Then control.Font = Font
            If Options.UseForeColor Then control.ForeColor = ForeColor
        End Sub
    End Class
End Namespace

Namespace DevExpress.Utils.MVVM
    ' Creates the view model of ViewModelType for the view that it is placed on.
    Public Class MVVMContext
        Inherits Component
        Implements ISupportInitialize

        Public Property ContainerControl As ContainerControl
        Public Property ViewModelType As Type
        Public Property ViewModel As Object

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property IsDesignMode As Boolean
            Get
                Return DesignMode
            End Get
        End Property

        Public Function OfType(Of T)() As MVVMContextFluentAPI(Of T)
            Return New MVVMContextFluentAPI(Of T)(ViewModel)
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ViewModel = Activator.CreateInstance(ViewModelType)
        End Sub
    End Class

    Public Class MVVMContextFluentAPI(Of T)
        Public ReadOnly Property ViewModel As T

        Public Sub New(viewModel As T)
            Me.ViewModel = viewModel
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraBars
    Public Class BarItem
        Public Property Id As Integer
    End Class
End Namespace

Namespace DevExpress.XtraBars.Ribbon
    Public Enum RibbonVisibility
        Visible
        Hidden
    End Enum

    Public Class RibbonForm
        Inherits Form

        Private visibility As RibbonVisibility
        Public ReadOnly Property IconOptions As New FormIconOptions(Me)
        Public Property Ribbon As RibbonControl

        Public Property RibbonVisibility As RibbonVisibility
            Get
                Return visibility
            End Get
            Set(value As RibbonVisibility)
                visibility = value
                Ribbon.Visible = value <> RibbonVisibility.Hidden
            End Set
        End Property
    End Class

    Public Class FormIconOptions
        Private ReadOnly form As Form
        Private iconImage As Image

        Public Sub New(form As Form)
            Me.form = form
        End Sub

        ' The image becomes the window's icon.
        Public Property Image As Image
            Get
                Return iconImage
            End Get
            Set(value As Image)
                iconImage = value
                form.Icon = Icon.FromHandle(New Bitmap(value).GetHicon())
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Pages, groups and items are only kept in lists and nothing is painted, unlike DevExpress's
    ''' RibbonControl, which draws them.
    ''' </summary>
    Public Class RibbonControl
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property EmptyAreaImageOptions As New RibbonImageOptions
        Public ReadOnly Property ExpandCollapseItem As New DevExpress.XtraBars.BarItem
        Public ReadOnly Property SearchEditItem As New DevExpress.XtraBars.BarItem
        Public ReadOnly Property Items As New List(Of DevExpress.XtraBars.BarItem)
        Public Property MaxItemId As Integer
        Public Property OptionsMenuMinWidth As Integer
        Public ReadOnly Property Pages As New List(Of RibbonPage)
        Public Property ShowDisplayOptionsMenuButton As DevExpress.Utils.DefaultBoolean

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RibbonImageOptions
        Public Property ImagePadding As Padding
    End Class

    Public Class RibbonPage
        Public Property Name As String
        Public Property Text As String
        Public ReadOnly Property Groups As New List(Of RibbonPageGroup)
    End Class

    Public Class RibbonPageGroup
        Public Property Name As String
        Public Property Text As String
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Controls
    Public Enum BorderStyles
        [Default]
        NoBorder
    End Enum
End Namespace

Namespace DevExpress.XtraEditors
    Public Class XtraMessageBox
        Public Shared Function Show(text As String) As DialogResult
            Return MessageBox.Show(text)
        End Function
    End Class

    Public Class SimpleButton
        Inherits Button

        Public ReadOnly Property Appearance As New DevExpress.Utils.AppearanceObject

        Public Property AllowFocus As Boolean
            Get
                Return GetStyle(ControlStyles.Selectable)
            End Get
            Set(value As Boolean)
                SetStyle(ControlStyles.Selectable, value)
            End Set
        End Property

        Protected Overrides Sub OnCreateControl()
            ' Appearance is copied to the button only once, when its handle is created, so later
            ' changes to it never reach the button, unlike DevExpress, where an appearance change
            ' repaints the control.
            Appearance.ApplyTo(Me)
            MyBase.OnCreateControl()
        End Sub
    End Class

    ' Mono's TrackBar refuses a value above its maximum, so a value set between BeginInit and
    ' EndInit, before the maximum is known, waits for EndInit.
    Public Class ZoomTrackBarControl
        Inherits TrackBar
        Implements ISupportInitialize

        Private initialising As Boolean
        Private pendingValue As Integer
        Public Event EditValueChanged As EventHandler
        Public ReadOnly Property Properties As New ZoomTrackBarProperties(Me)

        ' EditValueChanged is raised whenever the value changes, by the user or by code.
        Public Sub New()
            TickStyle = TickStyle.None
            AddHandler ValueChanged, Sub(sender, e) RaiseEvent EditValueChanged(Me, e)
        End Sub

        Public Property EditValue As Object
            Get
                Return Value
            End Get
            Set(value As Object)
                Me.Value = CInt(value)
            End Set
        End Property

        Public Shadows Property Value As Integer
            Get
                Return If(initialising, pendingValue, MyBase.Value)
            End Get
            Set(value As Integer)
                If initialising Then pendingValue = value Else MyBase.Value = value
            End Set
        End Property

        Public Shadows Sub BeginInit() Implements ISupportInitialize.BeginInit
            pendingValue = MyBase.Value
            initialising = True
        End Sub

        Public Shadows Sub EndInit() Implements ISupportInitialize.EndInit
            initialising = False
            MyBase.Value = pendingValue
        End Sub
    End Class

    Public Class TextEdit
        Inherits TextBox

        Public ReadOnly Property Properties As New TextEditProperties(Me)

        Public Property EditValue As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                ' Any value is stored as text, so EditValue reads back a string, unlike
                ' DevExpress, whose EditValue keeps the object as it was set.
                Text = CStr(value)
            End Set
        End Property

        Protected Overrides Sub OnCreateControl()
            ' As with SimpleButton, appearance applies only at handle creation and later changes
            ' are not picked up.
            Properties.Appearance.ApplyTo(Me)
            MyBase.OnCreateControl()
        End Sub
    End Class

    ' The settings of an editor, kept on the editor control that they belong to.
    Public Class EditorProperties(Of T As Control)
        Implements ISupportInitialize

        Protected ReadOnly Owner As T

        Public Sub New(owner As T)
            Me.Owner = owner
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ZoomTrackBarProperties
        Inherits EditorProperties(Of TrackBar)

        Public Property Middle As Integer
        Public ReadOnly Property LookAndFeel As New LookAndFeel

        Public Sub New(owner As TrackBar)
            MyBase.New(owner)
        End Sub

        Public Property Maximum As Integer
            Get
                Return Owner.Maximum
            End Get
            Set(value As Integer)
                Owner.Maximum = value
            End Set
        End Property

        Public Property SmallChange As Integer
            Get
                Return Owner.SmallChange
            End Get
            Set(value As Integer)
                Owner.SmallChange = value
            End Set
        End Property
    End Class

    Public Class LookAndFeel
        Public Property SkinMaskColor As Color
        Public Property SkinMaskColor2 As Color
        Public Property SkinName As String
        Public Property UseDefaultLookAndFeel As Boolean
    End Class

    Public Class TextEditProperties
        Inherits EditorProperties(Of TextBox)

        Private border As DevExpress.XtraEditors.Controls.BorderStyles
        Public ReadOnly Property Appearance As New DevExpress.Utils.AppearanceObject

        Public Sub New(owner As TextBox)
            MyBase.New(owner)
        End Sub

        Public Property BorderStyle As DevExpress.XtraEditors.Controls.BorderStyles
            Get
                Return border
            End Get
            Set(value As DevExpress.XtraEditors.Controls.BorderStyles)
                border = value
                Owner.BorderStyle = If(value = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.Fixed3D)
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return Owner.ReadOnly
            End Get
            Set(value As Boolean)
                Owner.ReadOnly = value
            End Set
        End Property
    End Class
End Namespace
