' Stand-in for ActiproSoftware SyntaxEditor's language add-ons and renderer
' (ActiproSoftware.SyntaxEditor.Addons.VB/.CSharp/.DotNet, VisualStudio2005SyntaxEditorRenderer),
' which can't be had here. The forms only place them on a document or an editor and set the flags
' below; syntax colouring is a renderer's job and isn't rebuilt.
Namespace ActiproSoftware.SyntaxEditor

    Public MustInherit Class SyntaxLanguage
        Inherits Component

        Protected Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
    End Class

    Public Class VisualStudio2005SyntaxEditorRenderer
        Public Property ResetAllPropertiesOnSystemColorChange As Boolean = True
    End Class

End Namespace

Namespace ActiproSoftware.SyntaxEditor.Addons.DotNet

    Public MustInherit Class DotNetSyntaxLanguage
        Inherits ActiproSoftware.SyntaxEditor.SyntaxLanguage

        Protected Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        ''' <summary>Whether syntax errors are underlined; the stand-in finds none to show.</summary>
        Public Property ErrorDisplayEnabled As Boolean = True
    End Class

End Namespace

Namespace ActiproSoftware.SyntaxEditor.Addons.VB

    Public Class VBSyntaxLanguage
        Inherits ActiproSoftware.SyntaxEditor.Addons.DotNet.DotNetSyntaxLanguage

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

End Namespace

Namespace ActiproSoftware.SyntaxEditor.Addons.CSharp

    Public Class CSharpSyntaxLanguage
        Inherits ActiproSoftware.SyntaxEditor.Addons.DotNet.DotNetSyntaxLanguage

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

End Namespace
