Namespace My.Resources

    '''<summary>
    '''  ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("電力管理ソフト.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  リソースの検索に使うカルチャです。設定されていないときは現在のスレッドの CurrentUICulture が使われます。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property str10001() As String
            Get
                Return ResourceManager.GetString("str10001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10002() As String
            Get
                Return ResourceManager.GetString("str10002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10003() As String
            Get
                Return ResourceManager.GetString("str10003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10004() As String
            Get
                Return ResourceManager.GetString("str10004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10005() As String
            Get
                Return ResourceManager.GetString("str10005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10006() As String
            Get
                Return ResourceManager.GetString("str10006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10007() As String
            Get
                Return ResourceManager.GetString("str10007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10008() As String
            Get
                Return ResourceManager.GetString("str10008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10009() As String
            Get
                Return ResourceManager.GetString("str10009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10010() As String
            Get
                Return ResourceManager.GetString("str10010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10011() As String
            Get
                Return ResourceManager.GetString("str10011", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10012() As String
            Get
                Return ResourceManager.GetString("str10012", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10013() As String
            Get
                Return ResourceManager.GetString("str10013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10014() As String
            Get
                Return ResourceManager.GetString("str10014", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10015() As String
            Get
                Return ResourceManager.GetString("str10015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10016() As String
            Get
                Return ResourceManager.GetString("str10016", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10017() As String
            Get
                Return ResourceManager.GetString("str10017", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10018() As String
            Get
                Return ResourceManager.GetString("str10018", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10019() As String
            Get
                Return ResourceManager.GetString("str10019", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10020() As String
            Get
                Return ResourceManager.GetString("str10020", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10021() As String
            Get
                Return ResourceManager.GetString("str10021", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10022() As String
            Get
                Return ResourceManager.GetString("str10022", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10023() As String
            Get
                Return ResourceManager.GetString("str10023", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10024() As String
            Get
                Return ResourceManager.GetString("str10024", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10025() As String
            Get
                Return ResourceManager.GetString("str10025", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10026() As String
            Get
                Return ResourceManager.GetString("str10026", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10027() As String
            Get
                Return ResourceManager.GetString("str10027", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10028() As String
            Get
                Return ResourceManager.GetString("str10028", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10029() As String
            Get
                Return ResourceManager.GetString("str10029", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10030() As String
            Get
                Return ResourceManager.GetString("str10030", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10031() As String
            Get
                Return ResourceManager.GetString("str10031", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10032() As String
            Get
                Return ResourceManager.GetString("str10032", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10033() As String
            Get
                Return ResourceManager.GetString("str10033", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10034() As String
            Get
                Return ResourceManager.GetString("str10034", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10035() As String
            Get
                Return ResourceManager.GetString("str10035", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10036() As String
            Get
                Return ResourceManager.GetString("str10036", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str10037() As String
            Get
                Return ResourceManager.GetString("str10037", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str11000() As String
            Get
                Return ResourceManager.GetString("str11000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str11001() As String
            Get
                Return ResourceManager.GetString("str11001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str11002() As String
            Get
                Return ResourceManager.GetString("str11002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str11003() As String
            Get
                Return ResourceManager.GetString("str11003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str11004() As String
            Get
                Return ResourceManager.GetString("str11004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str11005() As String
            Get
                Return ResourceManager.GetString("str11005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str11006() As String
            Get
                Return ResourceManager.GetString("str11006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str11007() As String
            Get
                Return ResourceManager.GetString("str11007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str11008() As String
            Get
                Return ResourceManager.GetString("str11008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str11009() As String
            Get
                Return ResourceManager.GetString("str11009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str11010() As String
            Get
                Return ResourceManager.GetString("str11010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str12000() As String
            Get
                Return ResourceManager.GetString("str12000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str12001() As String
            Get
                Return ResourceManager.GetString("str12001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str12002() As String
            Get
                Return ResourceManager.GetString("str12002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str12003() As String
            Get
                Return ResourceManager.GetString("str12003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str12004() As String
            Get
                Return ResourceManager.GetString("str12004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str13000() As String
            Get
                Return ResourceManager.GetString("str13000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str13001() As String
            Get
                Return ResourceManager.GetString("str13001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str13002() As String
            Get
                Return ResourceManager.GetString("str13002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str13003() As String
            Get
                Return ResourceManager.GetString("str13003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str13004() As String
            Get
                Return ResourceManager.GetString("str13004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str13005() As String
            Get
                Return ResourceManager.GetString("str13005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str20000() As String
            Get
                Return ResourceManager.GetString("str20000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str20001() As String
            Get
                Return ResourceManager.GetString("str20001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str20002() As String
            Get
                Return ResourceManager.GetString("str20002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str20003() As String
            Get
                Return ResourceManager.GetString("str20003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str20004() As String
            Get
                Return ResourceManager.GetString("str20004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str20005() As String
            Get
                Return ResourceManager.GetString("str20005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str20006() As String
            Get
                Return ResourceManager.GetString("str20006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str20007() As String
            Get
                Return ResourceManager.GetString("str20007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30000() As String
            Get
                Return ResourceManager.GetString("str30000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30001() As String
            Get
                Return ResourceManager.GetString("str30001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30002() As String
            Get
                Return ResourceManager.GetString("str30002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30003() As String
            Get
                Return ResourceManager.GetString("str30003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30004() As String
            Get
                Return ResourceManager.GetString("str30004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30005() As String
            Get
                Return ResourceManager.GetString("str30005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30006() As String
            Get
                Return ResourceManager.GetString("str30006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30007() As String
            Get
                Return ResourceManager.GetString("str30007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30008() As String
            Get
                Return ResourceManager.GetString("str30008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30009() As String
            Get
                Return ResourceManager.GetString("str30009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30010() As String
            Get
                Return ResourceManager.GetString("str30010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30011() As String
            Get
                Return ResourceManager.GetString("str30011", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30012() As String
            Get
                Return ResourceManager.GetString("str30012", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30013() As String
            Get
                Return ResourceManager.GetString("str30013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30014() As String
            Get
                Return ResourceManager.GetString("str30014", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30015() As String
            Get
                Return ResourceManager.GetString("str30015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30016() As String
            Get
                Return ResourceManager.GetString("str30016", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30017() As String
            Get
                Return ResourceManager.GetString("str30017", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str30018() As String
            Get
                Return ResourceManager.GetString("str30018", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40000() As String
            Get
                Return ResourceManager.GetString("str40000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40001() As String
            Get
                Return ResourceManager.GetString("str40001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40002() As String
            Get
                Return ResourceManager.GetString("str40002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40003() As String
            Get
                Return ResourceManager.GetString("str40003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40004() As String
            Get
                Return ResourceManager.GetString("str40004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40005() As String
            Get
                Return ResourceManager.GetString("str40005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40006() As String
            Get
                Return ResourceManager.GetString("str40006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40007() As String
            Get
                Return ResourceManager.GetString("str40007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40008() As String
            Get
                Return ResourceManager.GetString("str40008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40009() As String
            Get
                Return ResourceManager.GetString("str40009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40010() As String
            Get
                Return ResourceManager.GetString("str40010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40011() As String
            Get
                Return ResourceManager.GetString("str40011", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40012() As String
            Get
                Return ResourceManager.GetString("str40012", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40013() As String
            Get
                Return ResourceManager.GetString("str40013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40014() As String
            Get
                Return ResourceManager.GetString("str40014", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40015() As String
            Get
                Return ResourceManager.GetString("str40015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40016() As String
            Get
                Return ResourceManager.GetString("str40016", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str40017() As String
            Get
                Return ResourceManager.GetString("str40017", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50000() As String
            Get
                Return ResourceManager.GetString("str50000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50001() As String
            Get
                Return ResourceManager.GetString("str50001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50002() As String
            Get
                Return ResourceManager.GetString("str50002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50003() As String
            Get
                Return ResourceManager.GetString("str50003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50004() As String
            Get
                Return ResourceManager.GetString("str50004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50005() As String
            Get
                Return ResourceManager.GetString("str50005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50006() As String
            Get
                Return ResourceManager.GetString("str50006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50007() As String
            Get
                Return ResourceManager.GetString("str50007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50008() As String
            Get
                Return ResourceManager.GetString("str50008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50009() As String
            Get
                Return ResourceManager.GetString("str50009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50010() As String
            Get
                Return ResourceManager.GetString("str50010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50011() As String
            Get
                Return ResourceManager.GetString("str50011", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50012() As String
            Get
                Return ResourceManager.GetString("str50012", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50013() As String
            Get
                Return ResourceManager.GetString("str50013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50014() As String
            Get
                Return ResourceManager.GetString("str50014", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50015() As String
            Get
                Return ResourceManager.GetString("str50015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50016() As String
            Get
                Return ResourceManager.GetString("str50016", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50017() As String
            Get
                Return ResourceManager.GetString("str50017", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50018() As String
            Get
                Return ResourceManager.GetString("str50018", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50019() As String
            Get
                Return ResourceManager.GetString("str50019", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50020() As String
            Get
                Return ResourceManager.GetString("str50020", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50021() As String
            Get
                Return ResourceManager.GetString("str50021", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50022() As String
            Get
                Return ResourceManager.GetString("str50022", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50023() As String
            Get
                Return ResourceManager.GetString("str50023", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50024() As String
            Get
                Return ResourceManager.GetString("str50024", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50025() As String
            Get
                Return ResourceManager.GetString("str50025", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50026() As String
            Get
                Return ResourceManager.GetString("str50026", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50027() As String
            Get
                Return ResourceManager.GetString("str50027", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50028() As String
            Get
                Return ResourceManager.GetString("str50028", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50029() As String
            Get
                Return ResourceManager.GetString("str50029", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50030() As String
            Get
                Return ResourceManager.GetString("str50030", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50031() As String
            Get
                Return ResourceManager.GetString("str50031", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50032() As String
            Get
                Return ResourceManager.GetString("str50032", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50033() As String
            Get
                Return ResourceManager.GetString("str50033", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50034() As String
            Get
                Return ResourceManager.GetString("str50034", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50035() As String
            Get
                Return ResourceManager.GetString("str50035", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50036() As String
            Get
                Return ResourceManager.GetString("str50036", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50037() As String
            Get
                Return ResourceManager.GetString("str50037", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50038() As String
            Get
                Return ResourceManager.GetString("str50038", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50039() As String
            Get
                Return ResourceManager.GetString("str50039", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50040() As String
            Get
                Return ResourceManager.GetString("str50040", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50041() As String
            Get
                Return ResourceManager.GetString("str50041", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50042() As String
            Get
                Return ResourceManager.GetString("str50042", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50043() As String
            Get
                Return ResourceManager.GetString("str50043", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50044() As String
            Get
                Return ResourceManager.GetString("str50044", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50045() As String
            Get
                Return ResourceManager.GetString("str50045", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50046() As String
            Get
                Return ResourceManager.GetString("str50046", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50047() As String
            Get
                Return ResourceManager.GetString("str50047", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50048() As String
            Get
                Return ResourceManager.GetString("str50048", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50049() As String
            Get
                Return ResourceManager.GetString("str50049", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50050() As String
            Get
                Return ResourceManager.GetString("str50050", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50051() As String
            Get
                Return ResourceManager.GetString("str50051", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50052() As String
            Get
                Return ResourceManager.GetString("str50052", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50053() As String
            Get
                Return ResourceManager.GetString("str50053", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50054() As String
            Get
                Return ResourceManager.GetString("str50054", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50055() As String
            Get
                Return ResourceManager.GetString("str50055", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50056() As String
            Get
                Return ResourceManager.GetString("str50056", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50057() As String
            Get
                Return ResourceManager.GetString("str50057", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50058() As String
            Get
                Return ResourceManager.GetString("str50058", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50059() As String
            Get
                Return ResourceManager.GetString("str50059", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50060() As String
            Get
                Return ResourceManager.GetString("str50060", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50061() As String
            Get
                Return ResourceManager.GetString("str50061", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50062() As String
            Get
                Return ResourceManager.GetString("str50062", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50063() As String
            Get
                Return ResourceManager.GetString("str50063", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50064() As String
            Get
                Return ResourceManager.GetString("str50064", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50065() As String
            Get
                Return ResourceManager.GetString("str50065", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50066() As String
            Get
                Return ResourceManager.GetString("str50066", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50067() As String
            Get
                Return ResourceManager.GetString("str50067", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50068() As String
            Get
                Return ResourceManager.GetString("str50068", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50069() As String
            Get
                Return ResourceManager.GetString("str50069", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50070() As String
            Get
                Return ResourceManager.GetString("str50070", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50071() As String
            Get
                Return ResourceManager.GetString("str50071", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50072() As String
            Get
                Return ResourceManager.GetString("str50072", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50073() As String
            Get
                Return ResourceManager.GetString("str50073", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50074() As String
            Get
                Return ResourceManager.GetString("str50074", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50075() As String
            Get
                Return ResourceManager.GetString("str50075", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50076() As String
            Get
                Return ResourceManager.GetString("str50076", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50077() As String
            Get
                Return ResourceManager.GetString("str50077", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50078() As String
            Get
                Return ResourceManager.GetString("str50078", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50079() As String
            Get
                Return ResourceManager.GetString("str50079", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50080() As String
            Get
                Return ResourceManager.GetString("str50080", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50081() As String
            Get
                Return ResourceManager.GetString("str50081", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50082() As String
            Get
                Return ResourceManager.GetString("str50082", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50083() As String
            Get
                Return ResourceManager.GetString("str50083", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50084() As String
            Get
                Return ResourceManager.GetString("str50084", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50085() As String
            Get
                Return ResourceManager.GetString("str50085", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50086() As String
            Get
                Return ResourceManager.GetString("str50086", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50087() As String
            Get
                Return ResourceManager.GetString("str50087", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50088() As String
            Get
                Return ResourceManager.GetString("str50088", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50089() As String
            Get
                Return ResourceManager.GetString("str50089", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50090() As String
            Get
                Return ResourceManager.GetString("str50090", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50091() As String
            Get
                Return ResourceManager.GetString("str50091", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50092() As String
            Get
                Return ResourceManager.GetString("str50092", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50093() As String
            Get
                Return ResourceManager.GetString("str50093", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50094() As String
            Get
                Return ResourceManager.GetString("str50094", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50095() As String
            Get
                Return ResourceManager.GetString("str50095", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50096() As String
            Get
                Return ResourceManager.GetString("str50096", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50097() As String
            Get
                Return ResourceManager.GetString("str50097", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50098() As String
            Get
                Return ResourceManager.GetString("str50098", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50099() As String
            Get
                Return ResourceManager.GetString("str50099", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50100() As String
            Get
                Return ResourceManager.GetString("str50100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50101() As String
            Get
                Return ResourceManager.GetString("str50101", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50102() As String
            Get
                Return ResourceManager.GetString("str50102", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50103() As String
            Get
                Return ResourceManager.GetString("str50103", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50104() As String
            Get
                Return ResourceManager.GetString("str50104", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50105() As String
            Get
                Return ResourceManager.GetString("str50105", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50106() As String
            Get
                Return ResourceManager.GetString("str50106", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50107() As String
            Get
                Return ResourceManager.GetString("str50107", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50108() As String
            Get
                Return ResourceManager.GetString("str50108", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50109() As String
            Get
                Return ResourceManager.GetString("str50109", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50110() As String
            Get
                Return ResourceManager.GetString("str50110", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50111() As String
            Get
                Return ResourceManager.GetString("str50111", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50112() As String
            Get
                Return ResourceManager.GetString("str50112", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50113() As String
            Get
                Return ResourceManager.GetString("str50113", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50114() As String
            Get
                Return ResourceManager.GetString("str50114", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50115() As String
            Get
                Return ResourceManager.GetString("str50115", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50116() As String
            Get
                Return ResourceManager.GetString("str50116", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50117() As String
            Get
                Return ResourceManager.GetString("str50117", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50118() As String
            Get
                Return ResourceManager.GetString("str50118", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50119() As String
            Get
                Return ResourceManager.GetString("str50119", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50120() As String
            Get
                Return ResourceManager.GetString("str50120", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50121() As String
            Get
                Return ResourceManager.GetString("str50121", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50122() As String
            Get
                Return ResourceManager.GetString("str50122", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50123() As String
            Get
                Return ResourceManager.GetString("str50123", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50124() As String
            Get
                Return ResourceManager.GetString("str50124", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50125() As String
            Get
                Return ResourceManager.GetString("str50125", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50126() As String
            Get
                Return ResourceManager.GetString("str50126", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50127() As String
            Get
                Return ResourceManager.GetString("str50127", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50128() As String
            Get
                Return ResourceManager.GetString("str50128", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50129() As String
            Get
                Return ResourceManager.GetString("str50129", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50130() As String
            Get
                Return ResourceManager.GetString("str50130", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50131() As String
            Get
                Return ResourceManager.GetString("str50131", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50132() As String
            Get
                Return ResourceManager.GetString("str50132", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50133() As String
            Get
                Return ResourceManager.GetString("str50133", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50134() As String
            Get
                Return ResourceManager.GetString("str50134", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50135() As String
            Get
                Return ResourceManager.GetString("str50135", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50136() As String
            Get
                Return ResourceManager.GetString("str50136", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50137() As String
            Get
                Return ResourceManager.GetString("str50137", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50138() As String
            Get
                Return ResourceManager.GetString("str50138", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50139() As String
            Get
                Return ResourceManager.GetString("str50139", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50140() As String
            Get
                Return ResourceManager.GetString("str50140", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50141() As String
            Get
                Return ResourceManager.GetString("str50141", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50142() As String
            Get
                Return ResourceManager.GetString("str50142", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50143() As String
            Get
                Return ResourceManager.GetString("str50143", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50144() As String
            Get
                Return ResourceManager.GetString("str50144", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50145() As String
            Get
                Return ResourceManager.GetString("str50145", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50146() As String
            Get
                Return ResourceManager.GetString("str50146", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50147() As String
            Get
                Return ResourceManager.GetString("str50147", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50148() As String
            Get
                Return ResourceManager.GetString("str50148", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50149() As String
            Get
                Return ResourceManager.GetString("str50149", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50150() As String
            Get
                Return ResourceManager.GetString("str50150", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50151() As String
            Get
                Return ResourceManager.GetString("str50151", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50152() As String
            Get
                Return ResourceManager.GetString("str50152", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50153() As String
            Get
                Return ResourceManager.GetString("str50153", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50154() As String
            Get
                Return ResourceManager.GetString("str50154", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50155() As String
            Get
                Return ResourceManager.GetString("str50155", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50156() As String
            Get
                Return ResourceManager.GetString("str50156", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50157() As String
            Get
                Return ResourceManager.GetString("str50157", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50158() As String
            Get
                Return ResourceManager.GetString("str50158", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50159() As String
            Get
                Return ResourceManager.GetString("str50159", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50160() As String
            Get
                Return ResourceManager.GetString("str50160", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50161() As String
            Get
                Return ResourceManager.GetString("str50161", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50162() As String
            Get
                Return ResourceManager.GetString("str50162", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50163() As String
            Get
                Return ResourceManager.GetString("str50163", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50164() As String
            Get
                Return ResourceManager.GetString("str50164", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50165() As String
            Get
                Return ResourceManager.GetString("str50165", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50166() As String
            Get
                Return ResourceManager.GetString("str50166", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50167() As String
            Get
                Return ResourceManager.GetString("str50167", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50168() As String
            Get
                Return ResourceManager.GetString("str50168", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50169() As String
            Get
                Return ResourceManager.GetString("str50169", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50170() As String
            Get
                Return ResourceManager.GetString("str50170", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50171() As String
            Get
                Return ResourceManager.GetString("str50171", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50172() As String
            Get
                Return ResourceManager.GetString("str50172", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50173() As String
            Get
                Return ResourceManager.GetString("str50173", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50174() As String
            Get
                Return ResourceManager.GetString("str50174", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50175() As String
            Get
                Return ResourceManager.GetString("str50175", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50176() As String
            Get
                Return ResourceManager.GetString("str50176", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50177() As String
            Get
                Return ResourceManager.GetString("str50177", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50178() As String
            Get
                Return ResourceManager.GetString("str50178", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50179() As String
            Get
                Return ResourceManager.GetString("str50179", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50180() As String
            Get
                Return ResourceManager.GetString("str50180", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50181() As String
            Get
                Return ResourceManager.GetString("str50181", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50182() As String
            Get
                Return ResourceManager.GetString("str50182", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50183() As String
            Get
                Return ResourceManager.GetString("str50183", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50184() As String
            Get
                Return ResourceManager.GetString("str50184", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50185() As String
            Get
                Return ResourceManager.GetString("str50185", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50186() As String
            Get
                Return ResourceManager.GetString("str50186", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50187() As String
            Get
                Return ResourceManager.GetString("str50187", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50188() As String
            Get
                Return ResourceManager.GetString("str50188", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50189() As String
            Get
                Return ResourceManager.GetString("str50189", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50190() As String
            Get
                Return ResourceManager.GetString("str50190", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50191() As String
            Get
                Return ResourceManager.GetString("str50191", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50192() As String
            Get
                Return ResourceManager.GetString("str50192", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50193() As String
            Get
                Return ResourceManager.GetString("str50193", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50194() As String
            Get
                Return ResourceManager.GetString("str50194", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50195() As String
            Get
                Return ResourceManager.GetString("str50195", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50196() As String
            Get
                Return ResourceManager.GetString("str50196", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50197() As String
            Get
                Return ResourceManager.GetString("str50197", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50198() As String
            Get
                Return ResourceManager.GetString("str50198", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50199() As String
            Get
                Return ResourceManager.GetString("str50199", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50200() As String
            Get
                Return ResourceManager.GetString("str50200", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50201() As String
            Get
                Return ResourceManager.GetString("str50201", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50202() As String
            Get
                Return ResourceManager.GetString("str50202", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50203() As String
            Get
                Return ResourceManager.GetString("str50203", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50204() As String
            Get
                Return ResourceManager.GetString("str50204", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str50205() As String
            Get
                Return ResourceManager.GetString("str50205", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str51000() As String
            Get
                Return ResourceManager.GetString("str51000", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
