' Token collection for a logical line whose constructors pass straight through to
' LineTokenCollection.
Option Explicit On 
Option Strict On
Public NotInheritable Class LogicalLineTokenCollection
    Inherits LineTokenCollection


    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal line As LineAbstract)
        MyBase.new(line)
    End Sub

  


End Class
