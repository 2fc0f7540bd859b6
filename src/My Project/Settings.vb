Namespace My

    Partial Friend NotInheritable Class MySettings
        ' Flags of the running program, not stored: each run starts with them False.
        Public Property LoadFinished As Boolean
        Public Property MainFormLoadingComplete As Boolean
    End Class

End Namespace
