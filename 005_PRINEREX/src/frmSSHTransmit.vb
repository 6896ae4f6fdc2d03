''' <summary>
''' Declares an empty class with default Friend access and no members.
''' </summary>
Class frmSSHTransmit
End Class
