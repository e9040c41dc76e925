' Stand-in for the Krypton Toolkit (ComponentFactory.Krypton.Toolkit), which no registry serves:
' each control is a thin subclass of the matching WinForms control that shows what its Values
' hold, with only the members frm_cadBio.Designer.vb sets.
Imports System.ComponentModel

Namespace ComponentFactory.Krypton.Toolkit

    Public Enum PaletteMode
        Office2010Black
    End Enum

    Public Enum PaletteRelativeAlign
        Center
    End Enum

    ''' <summary>What a control shows: Text and Heading are its text, Image its image.</summary>
    Public Class KryptonValues
        Private ReadOnly dono As Control

        Public Sub New(ByVal dono As Control)
            Me.dono = dono
        End Sub

        Public Property Text As String
            Get
                Return dono.Text
            End Get
            Set(value As String)
                dono.Text = value
            End Set
        End Property

        Public Property Heading As String
            Get
                Return dono.Text
            End Get
            Set(value As String)
                dono.Text = value
            End Set
        End Property

        ''' <summary>
        ''' The Description is stored but never drawn. The real KryptonHeader shows it as a second
        ''' text beside the heading.
        ''' </summary>
        Public Property Description As String

        Public Property Image As Image
            Get
                Return CObj(dono).Image
            End Get
            Set(value As Image)
                CObj(dono).Image = value
            End Set
        End Property
    End Class

    ''' <summary>The common state of a label: ShortText.TextH aligns its text.</summary>
    Public Class KryptonLabelState
        Private ReadOnly dono As Label

        Public Sub New(ByVal dono As Label)
            Me.dono = dono
        End Sub

        Public ReadOnly Property ShortText As KryptonLabelState
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' The given value is ignored and the text is always centred. The real Krypton label
        ''' applies the alignment it is given.
        ''' </summary>
        Public WriteOnly Property TextH As PaletteRelativeAlign
            Set(value As PaletteRelativeAlign)
                dono.TextAlign = ContentAlignment.MiddleCenter
            End Set
        End Property
    End Class

    Public Class KryptonPanel
        Inherits Panel
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class KryptonComboBox
        Inherits ComboBox
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class KryptonDataGridView
        Inherits DataGridView
    End Class

    Public Class KryptonLabel
        Inherits Label

        Public ReadOnly Property Values As New KryptonValues(Me)
        Public ReadOnly Property StateCommon As New KryptonLabelState(Me)
    End Class

    Public Class KryptonButton
        Inherits Button

        Public ReadOnly Property Values As New KryptonValues(Me)

        ''' <summary>Office2010Black paints the control dark with light text.</summary>
        Public WriteOnly Property PaletteMode As PaletteMode
            Set(value As PaletteMode)
                BackColor = Color.FromArgb(40, 40, 40)
                ForeColor = Color.White
            End Set
        End Property
    End Class

    Public Class KryptonHeader
        Inherits Label

        Public Sub New()
            Font = New Font(Font.FontFamily, 14, FontStyle.Bold)
            ImageAlign = ContentAlignment.MiddleLeft
            TextAlign = ContentAlignment.MiddleCenter
        End Sub

        Public ReadOnly Property Values As New KryptonValues(Me)

        Public WriteOnly Property PaletteMode As PaletteMode
            Set(value As PaletteMode)
                BackColor = Color.FromArgb(40, 40, 40)
                ForeColor = Color.White
            End Set
        End Property
    End Class

End Namespace
