''' <summary>
''' Form type with no members or behavior declared here.
''' </summary>
Public Class Splash
    Inherits System.Windows.Forms.Form

End Class
