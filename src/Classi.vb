Namespace Classi

    Public Class Stampa

        ' Categoria di stampa passata a frmStampe.ShowForm (1, 2 e 3 sono scritte come numeri).
        Public Enum TIPO_STAMPA
            CONTROLLO_COMPENSI = 4
        End Enum

    End Class

End Namespace
