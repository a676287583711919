namespace CYDEVIK.Properties {
    /// <summary>
    ///   ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    /// </summary>
    // このクラスは StronglyTypedResourceBuilder クラスが ResGen
    // または Visual Studio のようなツールを使用して自動生成されました。
    // メンバーを追加または削除するには、.ResX ファイルを編集して、/str オプションと共に
    // ResGen を実行し直すか、または VS プロジェクトをビルドし直します。
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        /// <summary>
        ///   このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if ((resourceMan == null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("CYDEVIK.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   厳密に型指定されたこのリソース クラスを使用して、すべての検索リソースの
        ///   現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        /// <summary>
        ///   公差情報は変更できませんがよろしいですか?{0} に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string AskDataUpdate {
            get {
                return ResourceManager.GetString("AskDataUpdate", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Camera に類似した型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Bitmap Camera {
            get {
                object obj = ResourceManager.GetObject("Camera", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Collapse_large に類似した型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Bitmap Collapse_large {
            get {
                object obj = ResourceManager.GetObject("Collapse_large", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   取得エリアが作成されていません に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string ConfigurationNoArea {
            get {
                return ResourceManager.GetString("ConfigurationNoArea", resourceCulture);
            }
        }
        
        /// <summary>
        ///   USBキーが見つかりません に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string ConfigurationNoDongle {
            get {
                return ResourceManager.GetString("ConfigurationNoDongle", resourceCulture);
            }
        }
        
        /// <summary>
        ///   貼付画像が取得されていません に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string ConfigurationNoImage {
            get {
                return ResourceManager.GetString("ConfigurationNoImage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   有効な面が設定されていません に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string ConfigurationNoLayer {
            get {
                return ResourceManager.GetString("ConfigurationNoLayer", resourceCulture);
            }
        }
        
        /// <summary>
        ///   USBライセンス {0}日です に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string DongleAskLicense {
            get {
                return ResourceManager.GetString("DongleAskLicense", resourceCulture);
            }
        }
        
        /// <summary>
        ///   USBキーのライセンスはあと{0}日です
        ///
        ///契約更新しますか? に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string DongleAskLicenseNearEnd {
            get {
                return ResourceManager.GetString("DongleAskLicenseNearEnd", resourceCulture);
            }
        }
        
        /// <summary>
        ///   ライセンスIDが間違っています に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string DongleAskNewLicenseReq {
            get {
                return ResourceManager.GetString("DongleAskNewLicenseReq", resourceCulture);
            }
        }
        
        /// <summary>
        ///   USBキー エラー(Boot) に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string DongleErrorBoot {
            get {
                return ResourceManager.GetString("DongleErrorBoot", resourceCulture);
            }
        }
        
        /// <summary>
        ///   USBキー エラー({0}) に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string DongleErrorDefault {
            get {
                return ResourceManager.GetString("DongleErrorDefault", resourceCulture);
            }
        }
        
        /// <summary>
        ///   USBキー エラー(UserIDが異常) に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string DongleErrorFormat {
            get {
                return ResourceManager.GetString("DongleErrorFormat", resourceCulture);
            }
        }
        
        /// <summary>
        ///   複数のデバイスが接続されています に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string DongleErrorMultipleDongle {
            get {
                return ResourceManager.GetString("DongleErrorMultipleDongle", resourceCulture);
            }
        }
        
        /// <summary>
        ///   契約期間が延長できません に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string DongleErrorReNewalTerm {
            get {
                return ResourceManager.GetString("DongleErrorReNewalTerm", resourceCulture);
            }
        }
        
        /// <summary>
        ///   USBキーのユーザーID({0})と、接続された端末のHWIDが一致しないため、ライセンスキーが再発行できません に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string DongleReqNewLicenseKey {
            get {
                return ResourceManager.GetString("DongleReqNewLicenseKey", resourceCulture);
            }
        }
        
        /// <summary>
        ///   新規契約を作成しました に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string DongleSuccessReNewal {
            get {
                return ResourceManager.GetString("DongleSuccessReNewal", resourceCulture);
            }
        }
        
        /// <summary>
        ///   USBライセンスが{0}日以内に期限切れになります に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string DongleWarningReNewalTerm {
            get {
                return ResourceManager.GetString("DongleWarningReNewalTerm", resourceCulture);
            }
        }
        
        /// <summary>
        ///   USBキーの端末IDとこのパソコンのIDが違います に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string DongleWarnningHWID {
            get {
                return ResourceManager.GetString("DongleWarnningHWID", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Expand_large に類似した型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Bitmap Expand_large {
            get {
                object obj = ResourceManager.GetObject("Expand_large", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   FullView_16x16_72 に類似した型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Bitmap FullView_16x16_72 {
            get {
                object obj = ResourceManager.GetObject("FullView_16x16_72", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   FullView_24x24_72 に類似した型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Bitmap FullView_24x24_72 {
            get {
                object obj = ResourceManager.GetObject("FullView_24x24_72", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   openHS に類似した型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Bitmap openHS {
            get {
                object obj = ResourceManager.GetObject("openHS", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   PlayHS に類似した型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Bitmap PlayHS {
            get {
                object obj = ResourceManager.GetObject("PlayHS", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   saveHS に類似した型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Bitmap saveHS {
            get {
                object obj = ResourceManager.GetObject("saveHS", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   StopHS に類似した型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Bitmap StopHS {
            get {
                object obj = ResourceManager.GetObject("StopHS", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
    }
}
