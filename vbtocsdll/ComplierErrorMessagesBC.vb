''' <summary>
''' Each class in this file pairs one Visual Basic compiler error code with a base class. Anything
''' not overridden here comes from that base.
''' </summary>
Public Class CompilerErrorBC30676
    Inherits VBCompilerError
    ''' <summary>
    ''' The parameterless constructor supplies no CompilerError or project to the base.
    ''' </summary>
    Public Sub New()
        ' Visual Basic does not inherit constructors, so this explicit parameterless Sub New is
        ' the only way to create the class with New and no arguments.
        MyBase.New()
    End Sub

    ''' <summary>
    ''' ce and project are handed to the base constructor unchanged, and this class keeps no field
    ''' of its own.
    ''' </summary>
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        ' The call compiles only while VBCompilerError has a constructor taking a CompilerError
        ' and then a VBProjectFile, in that order. Any check or storage of these two values
        ' happens there, not here.
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' ErrorNumber returns a fixed literal with the BC prefix. No two classes in this file return
    ''' the same code, so each code maps to exactly one class here.
    ''' </summary>
    Public Overrides Function ErrorNumber() As String
        ' Nothing else in the class differs from its VBCompilerError neighbours. A mistyped
        ' literal still compiles and quietly gives the class another code.
        Return "BC30676"
    End Function
End Class
''' <summary>
''' Same shape as BC30676: two forwarding constructors and an ErrorNumber override. ShouldReport and
''' every other member come from VBCompilerError unchanged.
''' </summary>
Public Class CompilerErrorBC30035
    Inherits VBCompilerError
    Public Sub New()
        ' Visual Basic would insert this parameterless base call implicitly anyway, so writing it
        ' out adds no behaviour. It only makes the base call visible.
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Overrides needs ErrorNumber to be Overridable or MustOverride in VBCompilerError. If it is
    ''' MustOverride, deleting this function stops the class compiling.
    ''' </summary>
    Public Overrides Function ErrorNumber() As String
        Return "BC30035"
    End Function
End Class
''' <summary>
''' BC36646 keeps no state of its own. Whatever an instance knows about its error comes only from
''' what VBCompilerError does with ce and project.
''' </summary>
Public Class CompilerErrorBC36646
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC36646"
    End Function
End Class
''' <summary>
''' BC2008 is one of only two classes in this file that override ShouldReport. BC30041 is the other.
''' </summary>
Public Class CompilerErrorBC2008
    Inherits VBCompilerError
    ''' <summary>
    ''' The two constructors are declared even though ShouldReport below ignores what they pass.
    ''' This keeps BC2008 constructible in the same two ways as every other class here.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' The result depends on no argument, field or project setting, so an instance built with a
    ''' real CompilerError is treated the same as one built with none. Deleting this override hands
    ''' the decision back to VBCompilerError.
    ''' </summary>
    Public Overrides Function ShouldReport() As Boolean
        'No action is taken for this error as it is not relevant to resolution
        Return False
    End Function

    Public Overrides Function ErrorNumber() As String
        ' BC2008 has four digits after BC, as BC2017 does, while the other codes in this file have
        ' five. Code that compares or slices these strings must not assume one fixed length.
        Return "BC2008"
    End Function

End Class
''' <summary>
''' Directly after BC2008, BC30455 returns to the inherited ShouldReport, so whether it is reported
''' is decided in VBCompilerError.
''' </summary>
Public Class CompilerErrorBC30455
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30455"
    End Function

End Class
''' <summary>
''' BC36593 and BC36594 are separate classes, each with its own literal, even though neither adds
''' behaviour. Merging them would leave one of the two codes with no class in this file.
''' </summary>
Public Class CompilerErrorBC36593
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The parameters are passed on unchanged. A Nothing ce or project reaches VBCompilerError as
    ''' Nothing, and no check happens at this level.
    ''' </summary>
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC36593"
    End Function

End Class
''' <summary>
''' Like most classes here, BC30978 is Public and not NotInheritable. A further subclass could
''' therefore override ErrorNumber again.
''' </summary>
Public Class CompilerErrorBC30978
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30978"
    End Function
End Class
Public Class CompilerErrorBC31421
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The unusual indentation of the continuation line is layout only. The signature is the same
    ''' CompilerError then VBProjectFile pair used throughout.
    ''' </summary>
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
       ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' The literal is returned as written, with no formatting or lookup, so the result is the same
    ''' on every call and for every instance.
    ''' </summary>
    Public Overrides Function ErrorNumber() As String
        Return "BC31421"
    End Function
End Class
Public Class CompilerErrorBC30547
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Again only the indentation differs. The forwarded pair and its order match every other
    ''' two-argument constructor in this file.
    ''' </summary>
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
               ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30547"
    End Function
End Class
''' <summary>
''' BC31035 adds nothing beyond its code. Changing how it is handled means overriding a member of
''' VBCompilerError here, as BC2008 does with ShouldReport.
''' </summary>
Public Class CompilerErrorBC31035
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
               ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC31035"
    End Function
End Class
''' <summary>
''' BC31029 follows the standard pattern, so the inherited members decide everything except the code
''' returned by ErrorNumber.
''' </summary>
Public Class CompilerErrorBC31029
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC31029"
    End Function
End Class
''' <summary>
''' BC30205 sits just before BC30041 but uses the inherited ShouldReport rather than suppressing
''' itself.
''' </summary>
Public Class CompilerErrorBC30205
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30205"
    End Function

End Class
''' <summary>
''' Like BC2008, BC30041 is suppressed unconditionally, and every other member stays as
''' VBCompilerError defines it.
''' </summary>
Public Class CompilerErrorBC30041
    Inherits VBCompilerError
    ''' <summary>
    ''' Both constructors are kept even though ShouldReport below never reads what they pass, so
    ''' BC30041 is created the same way as its neighbours.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    ''' <summary>
    ''' Always False, whatever the line or project, so this error is never reported.
    ''' </summary>
    Public Overrides Function ShouldReport() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' ErrorNumber still returns the code although ShouldReport is False, so anything that looks
    ''' the error up by this string still finds BC30041.
    ''' </summary>
    Public Overrides Function ErrorNumber() As String
        Return "BC30041"
    End Function

End Class
''' <summary>
''' BC30401 goes back to the default pattern with no overrides beyond ErrorNumber.
''' </summary>
Public Class CompilerErrorBC30401
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30401"
    End Function

End Class
''' <summary>
''' BC30001 follows the same pattern. Only the literal in ErrorNumber distinguishes it from the
''' classes around it.
''' </summary>
Public Class CompilerErrorBC30001
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30001"
    End Function

End Class
''' <summary>
''' BC30460 is a plain VBCompilerError subclass, and its handling is whatever that base does for any
''' code.
''' </summary>
Public Class CompilerErrorBC30460
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30460"
    End Function

End Class
''' <summary>
''' BC30800 adds no fields, so instances made with the two constructors differ only in what
''' VBCompilerError records from ce and project.
''' </summary>
Public Class CompilerErrorBC30800
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30800"
    End Function
End Class
''' <summary>
''' BC30074 is the last plain VBCompilerError class before the first VBCompilerErrorOptionStrict
''' class.
''' </summary>
Public Class CompilerErrorBC30074
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30074"
    End Function
End Class
''' <summary>
''' BC30038 derives from VBCompilerErrorOptionStrict instead of VBCompilerError. The codes sharing
''' that base are BC30512, BC30211, BC30210, BC32029, BC30209 and BC30574.
''' </summary>
Public Class CompilerErrorBC30038
    Inherits VBCompilerErrorOptionStrict
    ''' <summary>
    ''' These base calls go to VBCompilerErrorOptionStrict, so that class must itself offer a
    ''' parameterless constructor and one taking CompilerError and VBProjectFile.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' A NotOverridable ErrorNumber in VBCompilerErrorOptionStrict would stop this override
    ''' compiling. That base must leave the member open to override.
    ''' </summary>
    Public Overrides Function ErrorNumber() As String
        Return "BC30038"
    End Function

End Class
''' <summary>
''' Right after BC30038 the base switches back to VBCompilerError. Bases are not grouped by position
''' in this file, so each Inherits line has to be checked on its own.
''' </summary>
Public Class CompilerErrorBC30982
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30982"
    End Function

End Class
''' <summary>
''' BC30390 inherits from VBCompilerError and overrides only ErrorNumber.
''' </summary>
Public Class CompilerErrorBC30390
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30390"
    End Function
End Class
''' <summary>
''' BC31091 follows the plain pattern, with both constructors forwarding and no other override.
''' </summary>
Public Class CompilerErrorBC31091
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC31091"
    End Function
End Class
''' <summary>
''' The two blank lines before ErrorNumber in BC36913 are layout only. No member is defined between
''' the constructor and the override.
''' </summary>
Public Class CompilerErrorBC36913
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC36913"
    End Function

End Class

''' <summary>
''' BC30663 uses the inherited ShouldReport and every other inherited member as they are.
''' </summary>
Public Class CompilerErrorBC30663
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                  ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30663"
    End Function

End Class
''' <summary>
''' BC30506 keeps the standard shape. Giving it special handling means overriding a base member
''' here.
''' </summary>
Public Class CompilerErrorBC30506
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30506"
    End Function
End Class
''' <summary>
''' BC36594 is the partner of BC36593 above. The two are kept apart, and each returns only its own
''' literal.
''' </summary>
Public Class CompilerErrorBC36594
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC36594"
    End Function
End Class
''' <summary>
''' BC2017 is the second four-digit code in this file, and unlike BC2008 it does not override
''' ShouldReport.
''' </summary>
Public Class CompilerErrorBC2017
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                 ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC2017"
    End Function
End Class
''' <summary>
''' BC30464 is the last plain class before BC30512 rejoins the VBCompilerErrorOptionStrict group.
''' </summary>
Public Class CompilerErrorBC30464
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                 ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30464"
    End Function
End Class


''' <summary>
''' BC30512 shares the VBCompilerErrorOptionStrict base with BC30038. Switching it to
''' VBCompilerError would drop whatever that base adds for this group.
''' </summary>
Public Class CompilerErrorBC30512
    Inherits VBCompilerErrorOptionStrict
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                 ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' The literal is all this class contributes. The rest of its handling comes from
    ''' VBCompilerErrorOptionStrict.
    ''' </summary>
    Public Overrides Function ErrorNumber() As String
        Return "BC30512"
    End Function

End Class

''' <summary>
''' BC30182 sits between two VBCompilerErrorOptionStrict classes but derives from VBCompilerError.
''' </summary>
Public Class CompilerErrorBC30182
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                 ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30182"
    End Function
End Class
''' <summary>
''' BC30211 belongs to the VBCompilerErrorOptionStrict group, and its base class must change
''' together with the rest of that group.
''' </summary>
Public Class CompilerErrorBC30211
    Inherits VBCompilerErrorOptionStrict
    ''' <summary>
    ''' As in every class of that group, both constructors forward to VBCompilerErrorOptionStrict
    ''' rather than to VBCompilerError directly.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                  ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30211"
    End Function
End Class
''' <summary>
''' BC30469 adds no members beyond the standard three.
''' </summary>
Public Class CompilerErrorBC30469
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                 ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC30469"
    End Function
End Class
''' <summary>
''' BC30545 follows the same forwarding-constructor pattern with VBCompilerError as its base.
''' </summary>
Public Class CompilerErrorBC30545
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                 ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC30545"
    End Function
End Class
''' <summary>
''' BC32206 has no blank line before its ErrorNumber, a difference of layout only.
''' </summary>
Public Class CompilerErrorBC32206
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function ErrorNumber() As String
        Return "BC32206"
    End Function
End Class
''' <summary>
''' BC30521 is another plain subclass, with its code returned as a fixed literal.
''' </summary>
Public Class CompilerErrorBC30521
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function ErrorNumber() As String
        Return "BC30521"
    End Function
End Class
''' <summary>
''' BC30188 inherits all behaviour from VBCompilerError except the returned code.
''' </summary>
Public Class CompilerErrorBC30188
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30188"
    End Function
End Class
''' <summary>
''' BC30466 keeps the default reporting decision because it does not override ShouldReport.
''' </summary>
Public Class CompilerErrorBC30466
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30466"
    End Function
End Class
''' <summary>
''' BC30451 is the last plain class before three consecutive VBCompilerErrorOptionStrict classes:
''' BC30210, BC32029 and BC30209.
''' </summary>
Public Class CompilerErrorBC30451
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30451"
    End Function

End Class

''' <summary>
''' BC30210 is in the VBCompilerErrorOptionStrict group, so its handling follows that base rather
''' than VBCompilerError.
''' </summary>
Public Class CompilerErrorBC30210
    Inherits VBCompilerErrorOptionStrict
    ''' <summary>
    ''' The constructors forward to VBCompilerErrorOptionStrict, like those of the other six classes
    ''' in that group.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30210"
    End Function
End Class


''' <summary>
''' BC32029 is in the VBCompilerErrorOptionStrict group, so its handling follows that base rather
''' than VBCompilerError.
''' </summary>
Public Class CompilerErrorBC32029
    Inherits VBCompilerErrorOptionStrict
    ''' <summary>
    ''' BC32029 is the only code of that group with 32 as its first two digits. Its base is still
    ''' VBCompilerErrorOptionStrict.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                    ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC32029"
    End Function

End Class
''' <summary>
''' BC30209 is in the VBCompilerErrorOptionStrict group, so its handling follows that base rather
''' than VBCompilerError.
''' </summary>
Public Class CompilerErrorBC30209
    Inherits VBCompilerErrorOptionStrict
    ''' <summary>
    ''' BC30209 ends the run of three consecutive VBCompilerErrorOptionStrict classes, and the
    ''' classes after it go back to VBCompilerError.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                    ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30209"
    End Function

End Class
''' <summary>
''' BC30280 returns to VBCompilerError as its base.
''' </summary>
Public Class CompilerErrorBC30280
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                    ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30280"
    End Function

End Class
''' <summary>
''' BC30175 is a plain subclass whose only addition is its ErrorNumber literal.
''' </summary>
Public Class CompilerErrorBC30175
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30175"
    End Function
End Class

''' <summary>
''' BC31503 adds no fields or overrides beyond the standard three members.
''' </summary>
Public Class CompilerErrorBC31503
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                  ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC31503"
    End Function

End Class

''' <summary>
''' BC30649 keeps the inherited ShouldReport, so the base decides whether it is reported.
''' </summary>
Public Class CompilerErrorBC30649
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                  ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC30649"
    End Function

End Class
''' <summary>
''' BC30574 is the last member of the VBCompilerErrorOptionStrict group in this file.
''' </summary>
Public Class CompilerErrorBC30574
    Inherits VBCompilerErrorOptionStrict
    ''' <summary>
    ''' As in the rest of the group, these constructors reach VBCompilerErrorOptionStrict first.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                 ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30574"
        'These errors occur when late bound variables are used  
    End Function
End Class

''' <summary>
''' BC36010 is one of the plain classes that follow the last member of the group.
''' </summary>
Public Class CompilerErrorBC36010
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                 ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC36010"
    End Function
End Class

''' <summary>
''' BC30518 follows the standard pattern, with nothing beyond the code string to set it apart.
''' </summary>
Public Class CompilerErrorBC30518
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                 ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30518"
    End Function
End Class

''' <summary>
''' BC30260 is a plain VBCompilerError subclass like its neighbours.
''' </summary>
Public Class CompilerErrorBC30260
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                 ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30260"
    End Function

End Class
''' <summary>
''' BC30203 is the last class in this file. A new code can be added by copying this shape and
''' changing only the literal and, if needed, the base.
''' </summary>
Public Class CompilerErrorBC30203
    Inherits VBCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                 ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30203"
    End Function

End Class
