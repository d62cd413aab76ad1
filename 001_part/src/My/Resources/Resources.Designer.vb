Option Strict On
Option Explicit On

Imports System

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("壁紙書き換えソフト.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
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
        
        Friend ReadOnly Property str10000() As String
            Get
                Return ResourceManager.GetString("str10000", resourceCulture)
            End Get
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
        
        Friend ReadOnly Property str21000() As String
            Get
                Return ResourceManager.GetString("str21000", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str21001() As String
            Get
                Return ResourceManager.GetString("str21001", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str21002() As String
            Get
                Return ResourceManager.GetString("str21002", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str30000() As String
            Get
                Return ResourceManager.GetString("str30000", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31000() As String
            Get
                Return ResourceManager.GetString("str31000", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31001() As String
            Get
                Return ResourceManager.GetString("str31001", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31002() As String
            Get
                Return ResourceManager.GetString("str31002", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31003() As String
            Get
                Return ResourceManager.GetString("str31003", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31004() As String
            Get
                Return ResourceManager.GetString("str31004", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31005() As String
            Get
                Return ResourceManager.GetString("str31005", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31006() As String
            Get
                Return ResourceManager.GetString("str31006", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31007() As String
            Get
                Return ResourceManager.GetString("str31007", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31008() As String
            Get
                Return ResourceManager.GetString("str31008", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31009() As String
            Get
                Return ResourceManager.GetString("str31009", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31010() As String
            Get
                Return ResourceManager.GetString("str31010", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31011() As String
            Get
                Return ResourceManager.GetString("str31011", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31012() As String
            Get
                Return ResourceManager.GetString("str31012", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31013() As String
            Get
                Return ResourceManager.GetString("str31013", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31014() As String
            Get
                Return ResourceManager.GetString("str31014", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31015() As String
            Get
                Return ResourceManager.GetString("str31015", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31016() As String
            Get
                Return ResourceManager.GetString("str31016", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31017() As String
            Get
                Return ResourceManager.GetString("str31017", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31018() As String
            Get
                Return ResourceManager.GetString("str31018", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31019() As String
            Get
                Return ResourceManager.GetString("str31019", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31020() As String
            Get
                Return ResourceManager.GetString("str31020", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31021() As String
            Get
                Return ResourceManager.GetString("str31021", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str31022() As String
            Get
                Return ResourceManager.GetString("str31022", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str40000() As String
            Get
                Return ResourceManager.GetString("str40000", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str41000() As String
            Get
                Return ResourceManager.GetString("str41000", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str41001() As String
            Get
                Return ResourceManager.GetString("str41001", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str41002() As String
            Get
                Return ResourceManager.GetString("str41002", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str41003() As String
            Get
                Return ResourceManager.GetString("str41003", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str41004() As String
            Get
                Return ResourceManager.GetString("str41004", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str41005() As String
            Get
                Return ResourceManager.GetString("str41005", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str41006() As String
            Get
                Return ResourceManager.GetString("str41006", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property str41007() As String
            Get
                Return ResourceManager.GetString("str41007", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
