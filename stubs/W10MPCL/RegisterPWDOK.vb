' Stand-in for W10MPCL's registration check. The maker's licence service can't be reached here, so this stand-in
' always refuses; no key, setting or date passes it.
Public Class RegisterPWDOK
    Public Shared Function RegisteredAndPasswordOK(owner As IWin32Window) As Boolean
        MessageBox.Show(owner, "Registration cannot be verified.", "Registration", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        Return False
    End Function
End Class
