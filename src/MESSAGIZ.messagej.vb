Option Strict Off
Option Explicit On
Partial Module MESSAGIZ

    ' Ferme la fenêtre d'attente wnd que messagei a ouverte (wart), avant que la feuille 3 attende l'utilisateur.
    Sub messagej(ByVal lg As Short, ByVal md As Short, ByVal t As Short, ByRef wnd As Integer)
        Dim f As Form
        If wnd = 0 Then Exit Sub
        f = TryCast(Control.FromHandle(New IntPtr(wnd)), Form)
        If f IsNot Nothing AndAlso Not f.IsDisposed Then f.Close()
        wnd = 0
    End Sub

End Module
