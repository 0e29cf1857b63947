' Declares an empty public class with no members or behavior.
Namespace LanleRixCon.MetodiRemoti
Public Class IconaConnettore

End Class
End Namespace
