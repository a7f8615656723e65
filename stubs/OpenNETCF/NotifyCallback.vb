' Part of the stand-in for OpenNETCF.Desktop.Communication (the RAPI library that reaches a mobile
' device; no device link exists on this machine). NotifyCallback is the parameterless callback the
' device browser hands to Control.Invoke to update its tree from the thread that lists the device.

Namespace OpenNETCF.Desktop.Communication

    Public Delegate Sub NotifyCallback()

End Namespace
