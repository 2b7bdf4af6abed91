''' <summary>
''' Declares no members, so an instance holds no state or behavior.
''' </summary>
Public Class cCheckLights

End Class
