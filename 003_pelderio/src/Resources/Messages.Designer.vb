Option Strict On
Option Explicit On


Namespace Resources
'''<summary>
    '''  ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Public Class Messages
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("pelderio.Messages", GetType(Messages).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  すべてについて、現在のスレッドの CurrentUICulture プロパティをオーバーライドします
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  証明書が取得できませんに類似しているローカライズされた文字列を検索します。
        '''</summary>
        Public Shared ReadOnly Property CertificationError() As String
            Get
                Return ResourceManager.GetString("CertificationError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  コーデイングエラーに類似しているローカライズされた文字列を検索します。
        '''</summary>
        Public Shared ReadOnly Property CODEING_EXCEPTION() As String
            Get
                Return ResourceManager.GetString("CODEING_EXCEPTION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  保存されていません、保存してよろしいでか？に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Public Shared ReadOnly Property ConfirmUnSave() As String
            Get
                Return ResourceManager.GetString("ConfirmUnSave", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  処理対象のファイルがアプリケーションで開かれています。　アプリケーションを終了してください。に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Public Shared ReadOnly Property ExistBookOnApplication() As String
            Get
                Return ResourceManager.GetString("ExistBookOnApplication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  \&apos;%1\&apos;が範囲外です に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Public Shared ReadOnly Property INVALIDRANGE() As String
            Get
                Return ResourceManager.GetString("INVALIDRANGE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  \&apos;%1\&apos;のシートは存在しません に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Public Shared ReadOnly Property INVALIDSHEET() As String
            Get
                Return ResourceManager.GetString("INVALIDSHEET", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  操作に必要な権限がありません。管理者にお問い合わせください に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Public Shared ReadOnly Property NOAUTH() As String
            Get
                Return ResourceManager.GetString("NOAUTH", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  ブックが存在しません に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Public Shared ReadOnly Property NoBook() As String
            Get
                Return ResourceManager.GetString("NoBook", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  範囲が指定されていません に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Public Shared ReadOnly Property NoRange() As String
            Get
                Return ResourceManager.GetString("NoRange", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  シートが存在しません に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Public Shared ReadOnly Property NoSheet() As String
            Get
                Return ResourceManager.GetString("NoSheet", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
