''' <summary>
''' Declares the public class frmTip, whose body adds no members or behaviour.
''' </summary>
Public Class frmTip

End Class
