Namespace Global.ALVEDOR.Basics.fenlaVioDbConn

    ''' <summary>Das Recordset unter dem Namen, unter dem 012 es anlegt (clsSQL.6.vb); es ist das Recordset von bnNETDbConn.</summary>
    Public Class clsConnRS
        Inherits ALVEDOR.Basics.bnNETDbConn.clsConnRS
    End Class

End Namespace
