' Stand-in for the DevExpress UI suite (library "DevExpress"), namespace DevExpress.LookAndFeel: a
' small working replacement over plain Windows Forms, written from this project's callers, with
' only the members they use. Skins are only kept by name; plain Windows Forms draws no skins.

Namespace DevExpress.LookAndFeel

    ''' <summary>The look of a form, or of the whole program (Default), by skin name.</summary>
    Public Class UserLookAndFeel
        Public Shared ReadOnly Property [Default] As New UserLookAndFeel

        Public Property SkinName As String = String.Empty
    End Class

    ''' <summary>Sets the look of the whole program: its LookAndFeel is UserLookAndFeel.Default.</summary>
    Public Class DefaultLookAndFeel
        Inherits Component

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property LookAndFeel As UserLookAndFeel
            Get
                Return UserLookAndFeel.Default
            End Get
        End Property
    End Class

End Namespace
