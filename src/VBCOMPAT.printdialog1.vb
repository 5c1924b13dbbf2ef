Option Strict Off
Option Explicit On
Partial Module vbcompat

    Public Const basel As Short = 1 'les enregistrements des fichiers de données sont numérotés à partir de 1

    ' La boîte d'impression .NET (tpfm 2) est celle de Feuille6, que dialog_flags règle.
    Public ReadOnly Property printdialog1() As PrintDialog
        Get
            Return Feuille6.Dialogue1Print
        End Get
    End Property

End Module
