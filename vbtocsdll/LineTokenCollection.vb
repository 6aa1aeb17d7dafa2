''' <summary>
''' Ties a token collection to the line it belongs to, adding only the Line back-reference to
''' TokenCollection. The constructor taking a line records it and implicitly runs TokenCollection's
''' parameterless constructor; the parameterless constructor leaves Line as Nothing.
''' </summary>
Public MustInherit Class LineTokenCollection
    Inherits TokenCollection

    '***************************************************************************************
    'Attributes
    '***************************************************************************************

    Public Line As LineAbstract

    '***************************************************************************************
    'Methods
    '***************************************************************************************

    '*************************************************************************************
    'New
    '
    'Written On: 11/17/12
    '
    'Purpose: Create the object
    '*************************************************************************************
    Protected Sub New()

        MyBase.New()

    End Sub

    '*************************************************************************************
    'New
    '
    'Written On: 4/29/12
    '
    'Purpose: Create the object
    '*************************************************************************************
    Protected Sub New(ByVal line As LineAbstract)

        Me.Line = line

    End Sub

End Class
