' Stand-in for the ComponentFactory.Krypton.Toolkit controls, which no registry serves: only the
' members this program calls, as plain Windows Forms controls. It draws no Krypton palette.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Public Class KryptonForm
    Inherits Form
End Class

Public Enum PaletteModeManager
    Office2010Black
End Enum

Public Class KryptonManager
    Inherits Component
    Public Property GlobalPaletteMode As PaletteModeManager
    Public Sub New(container As IContainer)
        container.Add(Me)
    End Sub
End Class

Public Class KryptonPanel
    Inherits Panel
    Implements ISupportInitialize
    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

Public Class KryptonButton
    Inherits Button
    Public ReadOnly Property Values As ButtonValues
    Public Sub New()
        Values = New ButtonValues(Me)
        TextImageRelation = TextImageRelation.ImageBeforeText
    End Sub
End Class

' The text and image of a KryptonButton, kept on the button itself.
Public Class ButtonValues
    Private ReadOnly button As Button
    Friend Sub New(button As Button)
        Me.button = button
    End Sub
    Public Property Text As String
        Get
            Return button.Text
        End Get
        Set(value As String)
            button.Text = value
        End Set
    End Property
    Public Property Image As Image
        Get
            Return button.Image
        End Get
        Set(value As Image)
            button.Image = value
        End Set
    End Property
End Class
