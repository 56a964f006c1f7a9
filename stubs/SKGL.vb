' Stand-in for the SKGL licence-key library, which is not served here. It cannot check a key:
' every key is refused, so the program stays a trial.
Namespace SKGL
    Public Class Validate
        Public Property secretPhase As String
        Public Property Key As String

        Public ReadOnly Property IsValid As Boolean
            Get
                Return False
            End Get
        End Property
    End Class
End Namespace
