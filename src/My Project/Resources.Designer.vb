Namespace My.Resources
    Friend Module Resources
        Friend ReadOnly Property ResourceManager As New Global.System.Resources.ResourceManager("旭麗更新服務員.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property 更新服務員已經在執行中() As String
            Get
                Return ResourceManager.GetString("更新服務員已經在執行中")
            End Get
        End Property

        Friend ReadOnly Property 更新服務員將協助您更新旭麗軟體() As String
            Get
                Return ResourceManager.GetString("更新服務員將協助您更新旭麗軟體")
            End Get
        End Property

        Friend ReadOnly Property 僅保固內客戶可獲取免費更新() As String
            Get
                Return ResourceManager.GetString("僅保固內客戶可獲取免費更新")
            End Get
        End Property

        Friend ReadOnly Property 保固外客戶請勿更新以免資料庫版本不同造成問題() As String
            Get
                Return ResourceManager.GetString("保固外客戶請勿更新以免資料庫版本不同造成問題")
            End Get
        End Property

        Friend ReadOnly Property 參數錯誤() As String
            Get
                Return ResourceManager.GetString("參數錯誤")
            End Get
        End Property

        Friend ReadOnly Property 請由主程式啟動更新管理員以確保版本一致性() As String
            Get
                Return ResourceManager.GetString("請由主程式啟動更新管理員以確保版本一致性")
            End Get
        End Property
    End Module
End Namespace
