' Stand-in for DevExpress's WinForms editors (DevExpress.XtraEditors, .Utils, .LookAndFeel), which no registry
' here serves: plain WinForms controls with the members that CS User Manager calls.

Namespace DevExpress.Utils
    Public Enum HorzAlignment
        ''' <summary>
        ''' Only Center is defined here; DevExpress's HorzAlignment also has Default, Near and Far.
        ''' </summary>
        Center
    End Enum

    Public Class AppearanceOptions
        Public Property UseFont As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptions
        Public Property HAlignment As HorzAlignment
    End Class

    ' Font and colour of a control, or of a part of a grid view when it has no owner.
    Public Class AppearanceObject
        Private ReadOnly Owner As Control
        Private _Font As Font
        Private _ForeColor As Color

        Public Sub New(Optional ByVal owner As Control = Nothing)
            Me.Owner = owner
        End Sub

        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptions

        Public Property Font As Font
            Get
                Return _Font
            End Get
            Set(ByVal value As Font)
                _Font = value
                If Owner IsNot Nothing Then Owner.Font = value
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _ForeColor
            End Get
            Set(ByVal value As Color)
                _ForeColor = value
                If Owner IsNot Nothing Then Owner.ForeColor = value
            End Set
        End Property
    End Class
End Namespace

Namespace DevExpress.XtraEditors
    Public Class LabelControl
        Inherits Label

        Public Sub New()
            AutoSize = True
            Appearance = New Utils.AppearanceObject(Me)
        End Sub

        Public ReadOnly Property Appearance As Utils.AppearanceObject
    End Class

    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize

        Public Sub New()
            BorderStyle = BorderStyle.FixedSingle
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class SimpleButton
        Inherits Button

        Public Sub New()
            Appearance = New Utils.AppearanceObject(Me)
        End Sub

        Public ReadOnly Property Appearance As Utils.AppearanceObject
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Controls
    Public Enum StyleIndeterminate
        Unchecked
    End Enum
End Namespace

Namespace DevExpress.XtraEditors.Repository
    Public Class RepositoryItem
        Public Property Name As String
    End Class

    ' A check box that stores ValueChecked or ValueUnchecked in its column; a null shows unchecked.
    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem
        Implements ISupportInitialize

        Public Property AutoHeight As Boolean
        Public Property NullStyle As Controls.StyleIndeterminate
        Public Property NullText As String
        Public Property ValueChecked As Object
        Public Property ValueGrayed As Object
        Public Property ValueUnchecked As Object

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace DevExpress.LookAndFeel
    Public Class UserLookAndFeel
        ''' <summary>
        ''' SkinName is only stored here, whereas DevExpress's default look and feel applies the
        ''' named skin to the application's controls.
        ''' </summary>
        Public Property SkinName As String
    End Class

    Public Class DefaultLookAndFeel
        Inherits Component

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
    End Class
End Namespace
