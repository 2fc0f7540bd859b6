''' <summary>
''' Chooses which archive to view. ShowDialog returns No for individuals and Yes for households;
''' there is no Cancel, because the caller treats any result but No as households.
''' </summary>
Public Class FormSelectArchive

End Class
