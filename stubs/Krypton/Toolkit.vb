' Stand-in for the Krypton toolkit (ComponentFactory.Krypton.Toolkit), which no package registry
' here serves. It holds only the members the program's forms use, built on the plain WinForms
' controls so that every form opens and shows its texts. It is not a palette renderer: themes and
' palette states are kept as values and not drawn.
Namespace ComponentFactory.Krypton.Toolkit

    Public Enum PaletteModeManager
        ProfessionalSystem
        ProfessionalOffice2003
        Office2010Blue
        Office2010Silver
        Office2010Black
        SparkleBlue
        SparkleOrange
        SparklePurple
    End Enum

    Public Enum PaletteBackStyle
        PanelClient
        PanelAlternate
        GridBackgroundSheet
    End Enum

    Public Enum LabelStyle
        NormalPanel
        BoldPanel
    End Enum

    Public Enum PaletteRelativeAlign
        Near
        Center
        Far
    End Enum

    ''' <summary>A palette state path (StateCommon.Item.Content.ShortText ...): values only.</summary>
    Public Class PaletteState
        Private ReadOnly Parts As New Dictionary(Of String, PaletteState)
        Public Property Font As Font
        Public Property Padding As Padding
        Public Property TextH As PaletteRelativeAlign
        Public Property TextV As PaletteRelativeAlign
        Private Function Part(ByVal Name As String) As PaletteState
            If Not Parts.ContainsKey(Name) Then Parts(Name) = New PaletteState
            Return Parts(Name)
        End Function
        Public ReadOnly Property ComboBox As PaletteState
            Get
                Return Part("ComboBox")
            End Get
        End Property
        Public ReadOnly Property Item As PaletteState
            Get
                Return Part("Item")
            End Get
        End Property
        Public ReadOnly Property Content As PaletteState
            Get
                Return Part("Content")
            End Get
        End Property
        Public ReadOnly Property ShortText As PaletteState
            Get
                Return Part("ShortText")
            End Get
        End Property
    End Class

    ''' <summary>Values.Text and Values.Image of a label or button, shown by the control itself.</summary>
    Public Class ContentValues
        Private ReadOnly Owner As Object
        Public Sub New(ByVal Owner As Control)
            Me.Owner = Owner
        End Sub
        Public Property Text As String
            Get
                Return Owner.Text
            End Get
            Set(ByVal value As String)
                Owner.Text = value
            End Set
        End Property
        Public Property Image As Image
            Get
                Return Owner.Image
            End Get
            Set(ByVal value As Image)
                Owner.Image = value
                Owner.ImageAlign = ContentAlignment.MiddleLeft
                Owner.TextAlign = ContentAlignment.MiddleRight
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A plain WinForms Form with nothing added, unlike Krypton's KryptonForm, which paints its own
    ''' palette-styled caption bar and border.
    ''' </summary>
    Public Class KryptonForm
        Inherits Form
    End Class

    Public Class KryptonPanel
        Inherits Panel
        Implements ISupportInitialize
        Public Property PanelBackStyle As PaletteBackStyle
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class KryptonComboBox
        Inherits ComboBox
        Implements ISupportInitialize
        Public ReadOnly Property StateCommon As New PaletteState
        Public ReadOnly Property StateNormal As New PaletteState
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        ''' <summary>In a drop-down list the text chooses the item of that exact text, or none.</summary>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                If DropDownStyle = ComboBoxStyle.DropDownList Then
                    SelectedIndex = FindStringExact(value)
                Else
                    MyBase.Text = value
                End If
            End Set
        End Property
    End Class

    Public Class KryptonLabel
        Inherits Label
        Public Sub New()
            AutoSize = True
            Values = New ContentValues(Me)
        End Sub
        Public ReadOnly Property Values As ContentValues
        Public Property LabelStyle As LabelStyle
        Public ReadOnly Property StateCommon As New PaletteState
    End Class

    Public Class KryptonLinkLabel
        Inherits LinkLabel
        Public Sub New()
            AutoSize = True
            Values = New ContentValues(Me)
        End Sub
        Public ReadOnly Property Values As ContentValues
        Public ReadOnly Property StateCommon As New PaletteState
    End Class

    Public Class KryptonButton
        Inherits Button
        Public Sub New()
            Values = New ContentValues(Me)
        End Sub
        Public ReadOnly Property Values As ContentValues
        Public ReadOnly Property StateCommon As New PaletteState
    End Class

    Public Class KryptonTextBox
        Inherits TextBox
        Public ReadOnly Property StateCommon As New PaletteState
    End Class

    ''' <summary>Keeps the palette mode chosen for the whole program.</summary>
    Public Class KryptonManager
        Inherits Component
        Public Sub New()
        End Sub
        Public Sub New(ByVal Container As IContainer)
            Container.Add(Me)
        End Sub
        Public Property GlobalPaletteMode As PaletteModeManager = PaletteModeManager.Office2010Blue
    End Class

End Namespace
