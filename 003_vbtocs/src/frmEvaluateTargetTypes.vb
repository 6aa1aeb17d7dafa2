''' <summary>
''' Designer partial holds the layout: VB editor beside the line/expression/target-type list.
''' </summary>
Public Class frmEvaluateTargetTypes

End Class
