' Stand-ins for the suite's master classes and forms that SK5107 only creates and hands the
' connection and the common class: clsTENPO, clsTANTO, clsSNAME, frmMASTER_GET, cls共通.mFrmPassWord.
Imports System.Data.OracleClient

Namespace clsTENPO
    Public Class mclsTENPO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsTANTO
    Public Class mclsTANTO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsSNAME
    Public Class mclsSNAME
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace frmMASTER_GET
    Public Class mfrmMASTER_GET
        Inherits Form
        Public mcnnMate As OracleConnection
    End Class
End Namespace

Namespace cls共通
    Public Class mFrmPassWord
        Inherits Form
    End Class
End Namespace
