Public Class GameSetting

    '#####################################################################
    '各種システム設定
    '#####################################################################
    'リソースファイルのバージョン番号
    Public Shared VersionInfo As Integer
    '実行時の解像度一覧
    Public Shared Resol_Size As System.Drawing.Size
    '固定描画時の解像度の倍率
    Public Shared DrawRatio As Double
    'スタートボタンの配置座標
    Public Shared StartBtn_Point As System.Drawing.Point
    '終了ボタンの配置座標
    Public Shared ExitBtn_Point As System.Drawing.Point
    '補正タイトルボタンの配置座標
    Public Shared ExtraBtn_Point As System.Drawing.Point
    'タイトル画面のボタンサイズ
    Public Shared TittleBtn_Size As System.Drawing.Size
    'タイトル画面の予約キーの設定数
    Public Shared EntryCount As Integer
    'タイトル画面の予約キー設定
    Public Shared EntrySetting() As String
    'タイトル画面の定型文
    Public Shared EntryChar() As Boolean
    'ゲーム時の総合再生モード
    '0:全ノーマルモード
    '1:全ベリーイージーモード
    Public Shared PlayMode As Short
    '補正モード
    '0:補正OFF
    '1:登場人物順補正
    '2:タイピング順補正
    Public Shared ExtraMode As Short
    '再生VF表示有効
    Public Shared SelectForm_Enabled As Boolean
    'ターゲットボイスの読み上げ
    '0:読み上げなし
    '1:先生の入力範囲のみ
    '2:全読み上げ
    Public Shared VoiceOpt As Boolean
    'スタッフロールモード
    '0:バーではなくムービーの場合
    '1:ノーマルモード
    '2:ベリーイージーモード
    Public Shared StaffrollMode As Short
    'スタッフロール表示事項
    Public Shared StaffrollMsg() As String
    'PageRush有効
    Public Shared PRFlag As Boolean
    'トライアルモード
    Public Shared TrialMode As Boolean

    '#####################################################################
    'BGM/効果音設定
    '#####################################################################
    'タイトル画面に流すBGMファイル名
    Public Shared TittleBGM As String
    'タイトル画面でボタンクリック時に鳴らすSEファイル名
    Public Shared TittleSE As String
    'スタッフロールで流すBGMファイル名
    Public Shared StaffrollBGM As String

    '#####################################################################
    '再生VF選択画面設定
    '#####################################################################
    'モジュール選択ボタン配置座標->0:タイトル,1:参考
    Public Shared SelectBtn_Point() As System.Drawing.Point
    'モジュール選択ボタンサイズ
    Public Shared SelectBtn_Size As System.Drawing.Size
    '説明画像の配置座標
    Public Shared InfoPic_Point As System.Drawing.Point
    '説明画像のサイズ
    Public Shared InfoPic_Size As System.Drawing.Size
    '決定ファイルの配置座標
    Public Shared DecidPic_Point As System.Drawing.Point
    '決定ファイルのサイズ
    Public Shared DecidPic_Size As System.Drawing.Size
    '説明ウィンドウの配置座標
    Public Shared InfoWnd_Point As System.Drawing.Point
    '説明ウィンドウのサイズ
    Public Shared InfoWnd_Size As System.Drawing.Size
    '説明ウィンドウのマージン
    Public Shared IW_Margin As Integer
    '説明ウィンドウのフォント設定
    Public Shared IW_FontColor As System.Drawing.Color
    Public Shared IW_FontStyle As System.Drawing.FontStyle
    '説明ウィンドウの影の設定
    Public Shared IW_ShadowOpt As Boolean
    Public Shared IW_ShadowColor As System.Drawing.Color
    '説明画像の表示
    Public Shared InfoPic_Enabled As Boolean
    '説明ウィンドウの表示
    Public Shared InfoWnd_Enabled As Boolean
    'モジュール選択画面のボタンにカーソルを乗せた時の説明文
    '0:タイトル,1:参考
    Public Shared InfoMsg() As String
    'モジュール選択画面のボタンにカーソルを乗せた時の説明ファイル
    '0:タイトル,1:参考
    Public Shared InfoVoice() As String
    'モジュール選択ボタンの未選択状態のZオーダー→0:タイトル,1:参考
    Public Shared TempSelectBtn_ZOrder() As Integer
    'モジュール選択ボタンの選択状態のZオーダー→0:タイトル,1:参考
    Public Shared SelectBtn_ZOrder() As Integer
    'アクティブでないモジュール選択ボタンのグレースケール設定
    Public Shared SelectBtn_MonoEffect As Boolean
    'SelectForm表示時のモジュール選択ボタンの表示・非表示
    Public Shared SelectBtn_Visible As Boolean
    '再生VF選択画面で流すBGMファイル名
    Public Shared SelectBGM As String
    '再生VF選択画面でボタンクリック時に鳴らすSEファイル名
    Public Shared SelectSE As String

    '#####################################################################
    'ゲームシステム設定
    '#####################################################################
    'メッセージウィンドウの配置座標
    Public Shared MsgWnd_Point As System.Drawing.Point
    'メッセージウィンドウのサイズ
    Public Shared MsgWnd_Size As System.Drawing.Size
    '入力ウィンドウの配置座標
    Public Shared InputWnd_Point As System.Drawing.Point
    '入力ウィンドウのサイズ
    Public Shared InputWnd_Size As System.Drawing.Size
    '表示画像の配置座標
    Public Shared FacePic_Point As System.Drawing.Point
    '表示画像のサイズ
    Public Shared FacePic_Size As System.Drawing.Size
    'スタッフロールのスクロール位置
    Public Shared Staffroll_Point As System.Drawing.Point
    'スタッフロールのサイズ
    Public Shared Staffroll_Size As System.Drawing.Size
    '立ち絵の配置座標
    '0:先生
    '1:妨害
    Public Shared StandPic_Point() As System.Drawing.Point
    '立ち絵のサイズ
    Public Shared StandPic_Size As System.Drawing.Size
    'ライフゲージの配置座標
    '0:先生
    '1:生徒AI
    Public Shared LifeGauge_Point() As System.Drawing.Point
    'ライフゲージのサイズ
    Public Shared LifeGauge_Size As System.Drawing.Size
    '入力可能文字列バーの配置座標
    '0:先生
    '1:生徒AI
    Public Shared P_Life_Point() As System.Drawing.Point
    '入力可能文字列バーのサイズ
    Public Shared P_Life_Size As System.Drawing.Size

    'メッセージウィンドウのマージン
    Public Shared MW_Margin As Integer
    'メッセージウィンドウのフォント設定,
    Public Shared MW_FontColor As System.Drawing.Color
    Public Shared MW_FontStyle As System.Drawing.FontStyle
    'メッセージウィンドウの座標表示
    Public Shared MW_RectColor As System.Drawing.Color
    'メッセージウィンドウの影の設定
    Public Shared MW_ShadowOpt As Boolean
    Public Shared MW_ShadowColor As System.Drawing.Color

    '入力ウィンドウのマージン
    Public Shared IPW_Margin As Integer
    '入力ウィンドウのフォント設定,
    Public Shared IPW_FontColor As System.Drawing.Color
    Public Shared IPW_TypeMissColor As System.Drawing.Color
    Public Shared IPW_AfterColor As System.Drawing.Color
    '入力ウィンドウの影の設定
    Public Shared IPW_ShadowOpt As Boolean
    Public Shared IPW_ShadowColor As System.Drawing.Color

    'ライフの性質
    '0:ダメージ蓄積型
    '1:ダメージ残量型
    Public Shared P_LifeMode As Short
    'ライフの改良
    '0:改良なし
    '1:飽和型
    Public Shared P_LifeOpt As Short
    '両者のライフ初期数
    Public Shared P_LifeMax As Integer
    Public Shared C_LifeMax As Integer
    'ライフゲージのフォントスタイル
    Public Shared LifeFontStyle As System.Drawing.FontStyle
    'プレイヤーの名前
    Public Shared P_Name As String
    'コンピューターの名前
    Public Shared C_Name As String

    'タイプミスによる精神ダメージ
    Public Shared TypeMissSubTime As Integer
    '文字キー入力時間制限(ミリ秒単位)
    '0:なし
    Public Shared CharInputLimitTime As Integer
    '制限時間内入力理由説明文
    Public Shared DefQuestion As String
    'カウントダウン方式
    '0:なし
    '1:足し算 -> 飽和ライフを上回らない
    '2:足し算 -> 飽和ライフを上回る
    '3:引き算 -> 飽和ライフを下回らない
    '4:引き算 -> 飽和ライフを下回る
    Public Shared InputOpt As Short
    '入力文字モード
    '0:文字
    '1:ローマ字
    '2:かな
    Public Shared RomanStyle As Short
    '英数字が入力できるか
    Public Shared AlphaOpt As Boolean
    'かなの入力を有効にするか
    Public Shared Kana_Enabled As Boolean
    'アニメーションのカウントダウン
    '0:オフ
    Public Shared CountDownEffect As Short
    'アニメーションのカウントダウン文字
    '0:不正解
    '1:未回答
    '2:許容時間内
    '3:正打入力
    '4:全問正解
    Public Shared CountDownItem() As String
    '地震の有無
    '0:不正解
    '1:正解
    '2:フルコン
    Public Shared QuakeEffect(2) As Boolean
    '咳き込みの頻度
    '0:咳き込みなし
    Public Shared QuakeBlink As Short
    '表示画像の表示
    Public Shared FacePic_Enabled As Boolean
    'イベントモードでBGMを流すかどうか
    Public Shared EventBGM_Enabled As Boolean
    'ライフの表示・非表示
    Public Shared Life_Visible As Boolean
    'ノーマルモード、ベリーイージーモード発生時表示メッセージ
    '0:ノーマル
    '1:ベリーイージー
    '2:フルコンボ
    '3:フルコンボ成功かつノーマルモード
    '4:フルコンボ成功かつイージーモード
    Public Shared WinMsg() As String
    'ノーマルモード、ベリーイージーモード発生時読み上げ文字列
    '0:ノーマル
    '1:ベリーイージー
    '2:フルコンボ
    Public Shared WinVoice() As String
    'ノーマルモード、ベリーイージーモード発生時表示メッセージ
    '0:ノーマル不正解
    '1:ベリーイージー不正解
    '2:ノーマル未回答
    '3:ベリーイージー未回答
    Public Shared LoseMsg() As String
    'ノーマルモード、ベリーイージーモード発生時読み上げ文字列
    '0:ノーマル不正解
    '1:ベリーイージー不正解
    '2:フルコンボ未回答
    Public Shared LoseVoice() As String
    
    'ゲーム中に流すBGMファイル
    Public Shared MainBGM As String
    'クリック時に鳴らすSEファイル名
    Public Shared ClickSE As String
    '勝利時に流すBGMファイル
    Public Shared WinSE As String
    '敗北時に流すBGMファイル
    Public Shared LoseSE As String
    'タイプミス時に流すBGMファイル
    Public Shared TypeMissSE As String
    '敗北時に流すBGMファイル
    Public Shared GameOverBGM As String

    '再生ルート設定
    Public Shared RouteSetting As String
    'ノーマル・ベリーイージーモード発生のための成功イベントの条件
    Public Shared WinEventReq(,) As String
    'ノーマル・ベリーイージーモード発生のための失敗イベントの条件
    Public Shared LoseEventReq(,) As String

    '#####################################################################
    'サムネイル設定
    '#####################################################################
    '全てのサムネイル一覧の座標
    '0:モジュールタイトル
    '1:一数値
    Public Shared Thumbnail_Point() As System.Drawing.Point
    'サムネイル一覧のサイズ
    Public Shared Thumbnail_Size As System.Drawing.Size
    'サムネイルのリンクカラー
    Public Shared LinkColor As System.Drawing.Color
    '次ページに移動できるページのカラー
    Public Shared SelectPageColor As System.Drawing.Color
    '複数ページにまたがった場合のサムネイル画像ファイル名
    Public Shared ThumbnailImg() As String
    '複数ページにまたがり先生の答え直書きが必要な場合の画面配置設定
    Public Shared ThumbnailSetting() As String
    '実行可能なサムネイル->0:個数
    Public Shared Thumbnail_Enabled() As Boolean
    '二番目に指定されたページへ移動する->0:個数->個数=1:無効
    Public Shared ThumbnailAddPageIndex() As Integer
    'アクティブでないサムネイルのグレースケール設定
    Public Shared Thumbnail_MonoEffect As Boolean
    '背景色
    Public Shared ExtraBgColor As System.Drawing.Color
    '背景BGM
    Public Shared ExtraBGM As String
    'クリック時の効果音
    Public Shared ExtraSE As String
End Class
