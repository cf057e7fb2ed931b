' Declares a public class inside this namespace that has no members.
Namespace _selrimex_Wideband_O2
Public Class Debug_Logs

End Class
End Namespace
