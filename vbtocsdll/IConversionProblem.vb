' A conversion problem: an IProblem that also gives error text and a suggested action.
Option Strict On
Option Explicit On

Public Interface IConversionProblem
    Inherits IProblem
    Function SuggestedAction() As String
    Function ErrorText() As String
End Interface
