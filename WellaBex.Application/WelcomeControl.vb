''' <summary>
''' Declares the welcome control class; this file adds no members.
''' </summary>
Public Class WelcomeControl

End Class
