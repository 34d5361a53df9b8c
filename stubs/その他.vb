'*******************************************************************************
' スタンドイン: 作られる (または接続を渡される) だけで、他のメンバーは呼ばれない
' スイートのクラス clsTENPO.mclsTENPO、clsTANTO.mclsTANTO、
' cls共通.mFrmPassWord、cls共通.mCls日付管理。
'*******************************************************************************
Imports Oracle.DataAccess.Client

Namespace clsTENPO
    Public Class mclsTENPO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsTANTO
    Public Class mclsTANTO
    End Class
End Namespace

Namespace cls共通
    Public Class mFrmPassWord
        Inherits Form
    End Class

    Public Class mCls日付管理
    End Class
End Namespace
