' Holds the program-wide shared state that every form reads and writes: chart series and axis
' settings for the F03 fields, text settings and master DataTables, F02 dialog selections,
' column-name constants for the master tables, and one shared instance of each form. It also
' declares the Win32 network-connection functions and their structure. Two helpers sit at the end.
' PUS_SetLanguageRegstry saves PUstLanguage under the current user's registry key. PUF_ShowMessage
' turns a message ID into a localized message box, so PUdtMessage and PUstLanguage must be filled
' before it is called.
Option Explicit On
Imports System.Data
Imports Microsoft.Win32
Module AldaVel_M01

    ''' <summary>
    ''' Chart data shared across forms: X values, Y values held as one Hashtable per entry, and grid
    ''' text as rows of string cells. These are only declared, so each stays Nothing until some code
    ''' assigns a new list, and reading it first throws.
    ''' </summary>
    Public PUlsF03X As List(Of Double)
    Public PUlsF03Y As List(Of Hashtable)
    Public PUlsF03Grid As List(Of List(Of String))

    ''' <summary>
    ''' Axis captions and legend entries for the same F03 chart state; as module fields they keep
    ''' their last values until overwritten.
    ''' </summary>
    Public PUstF03XTitle As String
    Public PUstF03YTitle As String
    Public PUlsF03LegendText As List(Of String)

    ''' <summary>
    ''' Axis range and step for the F03 chart. Being Doubles with no initializer, each starts at 0
    ''' until code sets it.
    ''' </summary>
    Public PUdbF03XMin As Double
    Public PUdbF03XMax As Double
    Public PUdbF03XPitch As Double
    Public PUdbF03YMin As Double
    Public PUdbF03YMax As Double
    Public PUdbF03YPitch As Double

    ''' <summary>
    ''' Starts False, as a Boolean field without an initializer always does.
    ''' </summary>
    Public PUblIsLogarithmic As Boolean
    ''' <summary>
    ''' Standard Win32 values: 0 in NETRESOURCE.dwType means any resource type, and flag 1 in
    ''' dwFlags asks WNetAddConnection2 to remember the connection in the user profile.
    ''' </summary>
    Public Const RESOURCETYPE_ANY As Integer = &H0
    Public Const CONNECT_UPDATE_PROFILE As Integer = &H1

    ''' <summary>
    ''' Subkey opened below HKEY_CURRENT_USER by PUS_SetLanguageRegstry; the language is stored
    ''' under the value name "Language" there, and "UserID" names another value in the same key.
    ''' </summary>
    Public Const PUcoRegistryKey As String = "SOFTWARE\AldaVel"
    Public Const PUcoRegistryItemName As String = "Language"
    Public Const PUcoRegistryUserID As String = "UserID"

    ''' <summary>
    ''' Three levels of nesting: an outer list, inner lists, and Double arrays at the bottom.
    ''' Nothing here fixes the array length, so the code that fills these and the code that reads
    ''' them must agree on the layout.
    ''' </summary>
    Public PUlsF03MarkXY As List(Of List(Of Double()))
    Public PUlsF03LineXY As List(Of List(Of Double()))

    ''' <summary>
    ''' Grid rows as string arrays, plus a list of row numbers; both start as Nothing like the other
    ''' list fields.
    ''' </summary>
    Public PUlsF03GridCsv As List(Of String())
    Public PUlsChartAddGridRowNo As List(Of Integer)

    ''' <summary>
    ''' Binds to the ANSI entry point. A Declare with no charset modifier marshals strings as ANSI,
    ''' which matches the "A" alias. The structure goes ByRef because the API expects a pointer to
    ''' it. The function returns 0 on success and a Win32 error code otherwise.
    ''' </summary>
    Public Declare Function WNetAddConnection2 Lib "mpr.dll" Alias _
     "WNetAddConnection2A" (ByRef lpNetResource As NETRESOURCE, _
     ByVal lpPassword As String, ByVal lpUserName As String, _
     ByVal dwFlags As Integer) As Integer

    ''' <summary>
    ''' Drops a network connection by local or remote name; a nonzero fForce disconnects even when
    ''' files are still open on it, and 0 is returned on success.
    ''' </summary>
    Public Declare Function WNetCancelConnection2 Lib "mpr.dll" Alias _
    "WNetCancelConnection2A" (ByVal lpName As String, _
    ByVal dwFlags As Integer, ByVal fForce As Integer) As Integer

    ''' <summary>
    ''' Marshalled field by field in declaration order to match the Win32 NETRESOURCE layout, so
    ''' reordering, adding or removing fields would corrupt the data passed to WNetAddConnection2.
    ''' </summary>
    Public Structure NETRESOURCE
        Public dwScope As Integer
        Public dwType As Integer
        Public dwDisplayType As Integer
        Public dwUsage As Integer
        Public lpLocalName As String
        Public lpRemoteName As String
        Public lpComment As String
        Public lpProvider As String
    End Structure

    ''' <summary>
    ''' Each form is created once, when the module's fields are first initialized, and every
    ''' reference to frm00 through frm05 reaches that same object, so values left on a form persist
    ''' between uses.
    ''' </summary>
    Public frm00 As New AldaVel_F00
    Public frm01 As New AldaVel_F01
    Public frm02 As New AldaVel_F02
    Public frm03 As New AldaVel_F03
    Public frm04 As New AldaVel_F04
    Public frm05 As New AldaVel_F05

    ''' <summary>
    ''' Configuration text and a debug switch shared by all code; PUboDebug starts False.
    ''' </summary>
    Public PUstConfig As String = ""
    Public PUstConfigIxvilio As String = ""
    Public PUboDebug As Boolean = False

    ''' <summary>
    ''' ｶﾞﾗｽlinaxｼｽﾃﾑの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoGLGlassName As String = "clmGlassName"
    ''' <summary>
    ''' ｶﾞﾗｽlinaxｼｽﾃﾑの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoGLTargetThickness As String = "clmTargetThickness"
    ''' <summary>
    ''' ｶﾞﾗｽlinaxｼｽﾃﾑの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoGLThickness As String = "clmThickness"
    ''' <summary>
    ''' ｶﾞﾗｽlinaxｼｽﾃﾑの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoGLOp As String = "clmOp"

    ''' <summary>
    ''' ｶﾞﾗｽライナックスシステムのデータ格納用
    ''' </summary>
    Public Const PUcoGLGlassNameIdx As Integer = 0
    ''' <summary>
    ''' ｶﾞﾗｽライナックスシステムのデータ格納用
    ''' </summary>
    Public Const PUcoGLTargetThicknessIdx As Integer = 1
    ''' <summary>
    ''' ｶﾞﾗｽライナックスシステムのデータ格納用
    ''' </summary>
    Public Const PUcoGLThicknessIdx As Integer = 2
    ''' <summary>
    ''' ｶﾞﾗｽライナックスシステムのデータ格納用
    ''' </summary>
    Public Const PUcoGLOpSpecificWavelengthIdx As Integer = 3
    ''' <summary>
    ''' ｶﾞﾗｽライナックスシステムのデータ格納用
    ''' </summary>
    Public Const PUcoGLOpSpecificTransIdx As Integer = 4
    ''' <summary>
    ''' ｶﾞﾗｽライナックスシステムのデータ格納用
    ''' </summary>
    Public Const PUcoGLOpMaxTransIdx As Integer = 5
    ''' <summary>
    ''' ｶﾞﾗｽライナックスシステムのデータ格納用
    ''' </summary>
    Public Const PUcoGLOpMinTransIdx As Integer = 6
    ''' <summary>
    ''' ｶﾞﾗｽライナックスシステムのデータ格納用
    ''' </summary>
    Public Const PUcoGLOpAveTransIdx As Integer = 7
    ''' <summary>
    ''' ｶﾞﾗｽライナックスシステムのデータ格納用
    ''' </summary>
    Public Const PUcoGLOpTiltWidth1Idx As Integer = 8
    ''' <summary>
    ''' ｶﾞﾗｽライナックスシステムのデータ格納用
    ''' </summary>
    Public Const PUcoGLOpTiltWidth2Idx As Integer = 9
    ''' <summary>
    ''' ｶﾞﾗｽライナックスシステムのデータ格納用
    ''' </summary>
    Public Const PUcoGLOpTiltWidth3Idx As Integer = 10
    ''' <summary>
    ''' ｶﾞﾗｽライナックスシステムのデータ格納用
    ''' </summary>
    Public Const PUcoGLOpODIdx As Integer = 11
    ''' <summary>
    ''' ｶﾞﾗｽライナックスシステムのデータ格納用
    ''' </summary>
    Public Const PUcoGLOpMired1Idx As Integer = 12
    ''' <summary>
    ''' ｶﾞﾗｽライナックスシステムのデータ格納用
    ''' </summary>
    Public Const PUcoGLOpMired2Idx As Integer = 13
    ''' <summary>
    ''' ｶﾞﾗｽライナックスシステムのデータ格納用
    ''' </summary>
    Public Const PUcoGLOpThicknessIdx As Integer = 3

    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01Thickness As String = "Thickness"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01TargetThickness As String = "TargetThickness"

    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01TransmittanceData As String = "TransmittanceData"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01WaveLength As String = "WaveLength"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01Transmittance As String = "Transmittance"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01PFactor As String = "PFactor"

    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01LamdaStart As String = "LamdaStart"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01LamdaEnd As String = "LamdaEnd"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01Lamda As String = "Lamda"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01T As String = "T"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01TMaxStart As String = "TMaxStart"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01TMaxEnd As String = "TMaxEnd"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01TMinStart As String = "TMinStart"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01TMinEnd As String = "TMinEnd"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01TavStart As String = "TavStart"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01TavEnd As String = "TavEnd"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01LimitWaveLength As String = "LimitWaveLength"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01ODStart As String = "ODStart"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01ODEnd As String = "ODEnd"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01Mired As String = "Mired"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01Mode As String = "Mode"

    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01TMax As String = "TMax"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01TMin As String = "TMin"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01Tav As String = "Tav"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01LamdaW As String = "LamdaW"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01LamdaT As String = "LamdaT"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01AverageTH As String = "AverageTH"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01OD As String = "OD"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01MiredV As String = "MiredV"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01MiredW As String = "MiredW"

    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01ConversionType As String = "ConversionType"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01ThicknessConvertType As String = "ThicknessConvertType"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01ChartThickness As String = "ChartThickness"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01Transmittance1 As String = "Transmittance1"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01Transmittance2 As String = "Transmittance2"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01Transmittance3 As String = "Transmittance3"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01ChartData As String = "ChartData"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01X As String = "X"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01Y As String = "Y"

    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01MarkData As String = "MarkData"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01CalculationFormula As String = "CalculationFormula"
    ''' <summary>
    ''' BW01システムの基本ﾃﾞｰﾀｸﾞﾘｯﾄﾞのﾎﾞﾀﾝ名
    ''' </summary>
    Public Const PUcoBW01CalculationResult As String = "CalculationResult"

#Region "ラベルマスター関連の定数定義"
    ''' <summary>
    ''' ﾗﾍﾞﾙﾏｽﾀｰのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoLScreeId As String = "ScreenID"
    ''' <summary>
    ''' ﾗﾍﾞﾙﾏｽﾀｰのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoLControlD As String = "ControlID"
    ''' <summary>
    ''' ﾗﾍﾞﾙﾏｽﾀｰのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoLJapanese As String = "Japanese"
    ''' <summary>
    ''' ﾗﾍﾞﾙﾏｽﾀｰのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoLEnglish As String = "English"
    ''' <summary>
    ''' ﾗﾍﾞﾙﾏｽﾀｰのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoLGerman As String = "German"
    ''' <summary>
    ''' ﾗﾍﾞﾙﾏｽﾀｰのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoLKeyCommon As String = "Common"
    ''' <summary>
    ''' ﾗﾍﾞﾙﾏｽﾀｰのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoLKeyLogin As String = "Login"
    ''' <summary>
    ''' ﾗﾍﾞﾙﾏｽﾀｰのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoLKeyDownLoad As String = "DownLoad"
    ''' <summary>
    ''' ﾗﾍﾞﾙﾏｽﾀｰのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoLKeyCalculation As String = "Calculation"
    ''' <summary>
    ''' ﾗﾍﾞﾙﾏｽﾀｰのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoLKeyParameter As String = "Parameter"
    ''' <summary>
    ''' ﾗﾍﾞﾙﾏｽﾀｰのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoLKeyOutputFormat As String = "OutputFormat"
    ''' <summary>
    ''' ﾗﾍﾞﾙﾏｽﾀｰのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoLKeyWait As String = "Wait"
    ''' <summary>
    ''' ﾗﾍﾞﾙﾏｽﾀｰのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoLKeyVersionInfo As String = "VersionInfo"

#End Region

#Region "硝材マスター関連の定数定義"
    ''' <summary>
    ''' 硝材マスターのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoGMGlassName As String = "GlassName"
    ''' <summary>
    ''' 硝材マスターのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoGMGlassType As String = "GlassType"
    ''' <summary>
    ''' 硝材マスターのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoGMThickness As String = "Thickness"
    ''' <summary>
    ''' 硝材マスターのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoGMThicknessConvertType As String = "ThicknessConvertType"
    ''' <summary>
    ''' 硝材マスターのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoGMWaveLengthRangeType As String = "WaveLengthRangeType"
    ''' <summary>
    ''' 硝材マスターのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoGMTargetThickness1 As String = "TargetThickness1"
    ''' <summary>
    ''' 硝材マスターのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoGMTargetThickness2 As String = "TargetThickness2"
    ''' <summary>
    ''' 硝材マスターのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoGMTargetThickness3 As String = "TargetThickness3"
    ''' <summary>
    ''' 硝材マスターのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoGMExThicknessMax As String = "ExThicknessMax"
    ''' <summary>
    ''' 硝材マスターのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoGMExThickness As String = "ExThickness"
    ''' <summary>
    ''' 硝材マスターのｶﾗﾑ名称
    ''' </summary>
    Public Const PUcoGMSchott As String = "Schott"
#End Region

#Region "コンバート処理選択マスター関連の定数定義"
    ''' <summary>
    ''' コンバート処理選択マスターのカラム名称
    ''' </summary>
    Public Const PUcoCPGlassType As String = "GlassType"
    ''' <summary>
    ''' コンバート処理選択マスターのカラム名称
    ''' </summary>
    Public Const PUcoCPGlassTypeName As String = "GlassTypeName"
    ''' <summary>
    ''' コンバート処理選択マスターのカラム名称
    ''' </summary>
    Public Const PUcoCPLamdaT As String = "LamdaT"
    ''' <summary>
    ''' コンバート処理選択マスターのカラム名称
    ''' </summary>
    Public Const PUcoTWaveLength As String = "TWaveLength"
    ''' <summary>
    ''' コンバート処理選択マスターのカラム名称
    ''' </summary>
    Public Const PUcoTmax As String = "Tmax"
    ''' <summary>
    ''' コンバート処理選択マスターのカラム名称
    ''' </summary>
    Public Const PUcoTmin As String = "Tmin"
    ''' <summary>
    ''' コンバート処理選択マスターのカラム名称
    ''' </summary>
    Public Const PUcoTav As String = "Tav"
    ''' <summary>
    ''' コンバート処理選択マスターのカラム名称
    ''' </summary>
    Public Const PUcoLimitWaveLength As String = "LimitWaveLength"
    ''' <summary>
    ''' コンバート処理選択マスターのカラム名称
    ''' </summary>
    Public Const PUcoOD As String = "OD"
    ''' <summary>
    ''' コンバート処理選択マスターのカラム名称
    ''' </summary>
    Public Const PUcoMired As String = "Mired"
    ''' <summary>
    ''' コンバート処理選択マスターのカラムのキー値
    ''' </summary>
    Public Const PUcoCPKeyFlg As String = "1"
#End Region

#Region "メッセージマスター関連の定数定義"
    ''' <summary>
    ''' メッセージマスターのカラム名称
    ''' </summary>
    Public Const PUcoMMID As String = "ID"
    ''' <summary>
    ''' メッセージマスターのカラム名称
    ''' </summary>
    Public Const PUcoMMButtons As String = "Buttons"
    ''' <summary>
    ''' メッセージマスターのカラム名称
    ''' </summary>
    Public Const PUcoMMJP_Title As String = "JP_Title"
    ''' <summary>
    ''' メッセージマスターのカラム名称
    ''' </summary>
    Public Const PUcoMMJP_Message As String = "JP_Message"
    ''' <summary>
    ''' メッセージマスターのカラム名称
    ''' </summary>
    Public Const PUcoMMEN_Title As String = "EN_Title"
    ''' <summary>
    ''' メッセージマスターのカラム名称
    ''' </summary>
    Public Const PUcoMMEN_Message As String = "EN_Message"
    ''' <summary>
    ''' メッセージマスターのカラム名称
    ''' </summary>
    Public Const PUcoMMGM_Title As String = "GM_Title"
    ''' <summary>
    ''' メッセージマスターのカラム名称
    ''' </summary>
    Public Const PUcoMMGM_Message As String = "GM_Message"

#End Region

#Region "透過率パラメータマスター関連の定数定義"
    ''' <summary>
    ''' Column names of the wavelength range table; "WaveLengthRangeType" is the same text as
    ''' PUcoGMWaveLengthRangeType in the glass master.
    ''' </summary>
    Public Const PUcoWLWaveLengthRangeType As String = "WaveLengthRangeType"
    Public Const PUcoWLWaveLengthMin As String = "WaveLengthMin"
    Public Const PUcoWLWaveLengthMax As String = "WaveLengthMax"

    ''' <summary>
    ''' Column names for single-transmittance data. PFactor has the same text as PUcoTMPFactor and
    ''' PUcoBW01PFactor, so one string addresses that column in each table.
    ''' </summary>
    Public Const PUcoTSGlassName As String = "GlassName"
    Public Const PUcoTSWaveLength As String = "WaveLength"
    Public Const PUcoTSTransmittance As String = "Transmittance"
    Public Const PFactor As String = "PFactor"
#End Region

#Region "透過率マスター関連の定数定義"
    ''' <summary>
    ''' Column names of the transmittance master; Transmittance1 to Transmittance3 equal the BW01
    ''' constants of the same names, so values can be moved between the two by identical keys.
    ''' </summary>
    Public Const PUcoTMGlassName As String = "GlassName"
    Public Const PUcoTMWaveLength As String = "WaveLength"
    Public Const PUcoTMTransmittance1 As String = "Transmittance1"
    Public Const PUcoTMTransmittance2 As String = "Transmittance2"
    Public Const PUcoTMTransmittance3 As String = "Transmittance3"
    Public Const PUcoTMPFactor As String = "PFactor"
#End Region

    ''' <summary>
    ''' Fixed decimal places, each set to 2; when used with rounding, 12.345 would display as 12.35
    ''' under the usual midpoint handling.
    ''' </summary>
    Public Const PUcoF03Decimals As Integer = 2
    Public Const PUcoThicknessDecimals As Integer = 2
    Public Const PUcoSpecificWavelengthDecimals As Integer = 2

    ''' <summary>
    ''' Settings kept as text; all start empty and are filled at run time. PUstLanguage must equal
    ''' PUcoLJapanese or PUcoLEnglish exactly to select those columns in PUF_ShowMessage.
    ''' </summary>
    Public PUstVersion As String = ""
    Public PUstLanguage As String = ""
    Public PUstLanguageEn As String = ""
    Public PUstLanguageJp As String = ""
    Public PUstLanguageDe As String = ""
    ''' <summary>
    ''' Starts as a period; because it is a String rather than a char, code that uses it can pass it
    ''' straight to string replace or split calls.
    ''' </summary>
    Public PustNumberDecimalSeparator As String = "."          ''12.22 追加() 2015/03/31
    ''' <summary>
    ''' State flags for configuration, login and whether master tables were fetched; each starts
    ''' False.
    ''' </summary>
    Public PUboConfigIxvilio As Boolean = False
    Public PUboLogin As Boolean = False
    ''' <summary>
    ''' Connection-related text, such as a URL and a remote name of the kind
    ''' NETRESOURCE.lpRemoteName holds; both start empty.
    ''' </summary>
    Public PUstURL As String = ""
    Public PUstlpRemoteName As String = ""
    Public PUboGetMasterTable As Boolean = False
    Public PUstLabel As String = ""
    ''' <summary>
    ''' Holds names or sources for each master table, paired one to one with the PUdt DataTables
    ''' declared further down.
    ''' </summary>
    Public PUstMessage As String = ""
    Public PUstGlassMaster As String = ""
    Public PUstTransmittanceSingle As String = ""
    Public PUstTransmittanceMultiple As String = ""
    Public PUstWaveLengthRangeType As String = ""
    Public PUstControlParameter As String = ""
    Public PUstTransmittanceSingleEX As String = ""
    ''' <summary>
    ''' File names for a note PDF, a help PDF and an Excel file, plus list-row and decimal-place
    ''' settings; all are strings, so numeric use requires conversion.
    ''' </summary>
    Public PUstNotePdfFileName As String = ""
    Public PUstHelpPdfFileName As String = ""
    Public PUstExcelFileName As String = ""
    Public PUstListRow As String = ""
    Public PUstNumberDecimalPlace As String = ""

    ''' <summary>
    ''' Axis bounds per simulation type and mode are held as strings. Any arithmetic needs a
    ''' conversion first, and converting the empty default with CDbl throws InvalidCastException, so
    ''' code must check for empty before parsing.
    ''' </summary>
    Public PUstSimType1Mode1XMin As String = ""
    Public PUstSimType1Mode1XMax As String = ""
    Public PUstSimType1Mode1XPitch As String = ""
    Public PUstSimType1Mode1YMin As String = ""
    Public PUstSimType1Mode1YMax As String = ""
    Public PUstSimType1Mode1yPitch As String = ""
    Public PUstSimType1Mode2XMin As String = ""
    Public PUstSimType1Mode2XMax As String = ""
    Public PUstSimType1Mode2XPitch As String = ""
    Public PUstSimType1Mode2YMin As String = ""
    Public PUstSimType1Mode2YMax As String = ""
    Public PUstSimType1Mode2yPitch As String = ""
    Public PUstSimType2XMin As String = ""
    Public PUstSimType2XMax As String = ""
    Public PUstSimType2XPitch As String = ""
    Public PUstSimType2YMin As String = ""
    Public PUstSimType2YMax As String = ""
    Public PUstSimType2yPitch As String = ""
    ''' <summary>
    ''' Transmittance average limits and a standard thickness, also held as text with the same
    ''' parsing caveat.
    ''' </summary>
    Public PUstTavMin As String = ""
    Public PUstTavMax As String = ""
    Public PUstStandardThickness As String = ""

    ''' <summary>
    ''' Display names of the two simulation types and two modes, each paired with a zero-based
    ''' selection index that starts at 0.
    ''' </summary>
    Public PUstSimType1 As String = ""
    Public PUstSimType2 As String = ""
    Public PUinSimTypeIndex As Integer = 0
    Public PUstMode1 As String = ""
    Public PUstMode2 As String = ""
    Public PUinModeIndex As Integer = 0

    ''' <summary>
    ''' Selections carried from the F02 dialog to other code: simulation type, mode, glass name and
    ''' type, and the wavelength range, all as text.
    ''' </summary>
    Public PUstF02SimType As String = ""
    Public PUstF02Mode As String = ""
    Public PUstF02GlassName As String = ""
    Public PUstF02GlassType As String = ""
    Public PUstF02WaveLengthMin As String = ""
    Public PUstF02WaveLengthMax As String = ""
    ''' <summary>
    ''' These three flags act as a radio group, so the defaults select exactly one choice, the
    ''' first. Code that sets one True should clear the other two to keep that rule.
    ''' </summary>
    Public PUblF02RdbCalculateThickness1 As Boolean = True
    Public PUblF02RdbCalculateThickness2 As Boolean = False
    Public PUblF02RdbCalculateThickness3 As Boolean = False
    ''' <summary>
    ''' Each Chk flag records whether an option is ticked, and the Txt strings beside it hold its
    ''' input. Where Short and Long pairs appear, they hold the two ends of a wavelength band.
    ''' </summary>
    Public PUblF02ChkThickness As Boolean = False
    Public PUstF02TxtThickness As String = ""
    Public PUblF02ChkSpecificWavelength As Boolean = False
    Public PUstF02TxtSpecificWavelength As String = ""
    Public PUblF02ChkSpecificTrans As Boolean = False
    Public PUstF02TxtSpecificTrans As String = ""
    Public PUstF02TxtSpecificTransShort As String = ""
    Public PUstF02TxtSpecificTransLong As String = ""

    ''' <summary>
    ''' Option flags and their band limits for max, min and average transmittance; all start
    ''' unticked and empty.
    ''' </summary>
    Public PUblF02ChkMaxTrans As Boolean = False
    Public PUstF02TxtMaxTransShort As String = ""
    Public PUstF02TxtMaxTransLong As String = ""

    Public PUblF02ChkMinTrans As Boolean = False
    Public PUstF02TxtMinTransShort As String = ""
    Public PUstF02TxtMinTransLong As String = ""

    Public PUblF02ChkAveTrans As Boolean = False
    Public PUstF02TxtAveTransShort As String = ""
    Public PUstF02TxtAveTransLong As String = ""

    ''' <summary>
    ''' Tilt-width, OD and Mired option flags with the OD band limits; all start off.
    ''' </summary>
    Public PUblF02ChkTiltWidth As Boolean = False
    Public PUblF02ChkOD As Boolean = False
    Public PUstF02TxtODShort As String = ""
    Public PUstF02TxtODLong As String = ""

    Public PUblF02chkMired As Boolean = False
    ''' <summary>
    ''' Records whether the F02 dialog ended with OK or Cancel; it starts False.
    ''' </summary>
    Public PUblF02OkCancel As Boolean = False

    ''' <summary>
    ''' Master tables stay Nothing until they are loaded. PUF_ShowMessage reads PUdtMessage, so
    ''' calling it before that table is loaded throws inside its Try and shows the generic system
    ''' error instead of the message.
    ''' </summary>
    Public PUdtLabel As DataTable = Nothing
    Public PUdtMessage As DataTable = Nothing
    Public PUdtGlassMaster As DataTable = Nothing
    Public PUdtTransmittanceSingle As DataTable = Nothing
    Public PUdtTransmittanceMultiple As DataTable = Nothing
    Public PUdtWaveLengthRangeType As DataTable = Nothing
    Public PUdtControlParameter As DataTable = Nothing
    Public PUdtTransmittanceSingleEX As DataTable = Nothing

    ''' <summary>
    ''' ｸﾞﾗﾌ表示で使用する線種の色[2014/05/29 追加]
    ''' </summary>
    Public PUcoColor() As Color = {Color.Red, Color.Brown, Color.DarkCyan, Color.Goldenrod, Color.Blue, Color.Green, Color.DodgerBlue,
                                       Color.Coral, Color.MediumOrchid, Color.SandyBrown}

#Region "共通処理関数・サブルーチン"
    ''' <summary>
    ''' 言語をレジストリーに設定
    ''' </summary>
    Public Sub PUS_SetLanguageRegstry()
        ' Opens HKEY_CURRENT_USER\SOFTWARE\AldaVel, creating it if it is missing, and writes
        ' PUstLanguage as a string value named "Language". No Try block is present, so registry
        ' exceptions reach the caller.
        Dim regkey As RegistryKey
        ''レジストリーの書き込み
        regkey = Registry.CurrentUser.CreateSubKey(PUcoRegistryKey)

        ' Writing a String stores a REG_SZ value and replaces any earlier language value under the
        ' same name.
        regkey.SetValue(PUcoRegistryItemName, PUstLanguage)
        ' Releases the key handle so the written value is committed.
        regkey.Close()

    End Sub

    ''' <summary>
    ''' Looks up the message by ID and picks the title and text columns for the current language. It
    ''' appends optional extra text, shows a box with the buttons and icon stored in the table, and
    ''' returns the button the user pressed. For example, a Buttons value of 36 is YesNo (4) plus
    ''' Question (32), so the result is Yes (6) or No (7).
    ''' </summary>
    Public Function PUF_ShowMessage(ByVal astMessageID As String, Optional ByVal astMessage As String = "") As MsgBoxResult
        Dim dtrRows() As DataRow = Nothing
        Dim lstRes As MsgBoxResult = Nothing
        Dim lstMessage As String = ""
        Dim linButtons As Integer
        Dim lstTitle As String = ""
        Dim stJpTitle As String = ""
        Dim stJpMessage As String = ""

        Try
            ' The DataTable filter compares the ID column to the argument as a quoted string; an
            ' empty array means the ID is not registered.
            dtrRows = PUdtMessage.Select("ID = '" & astMessageID & "'")

            ''メッセージマスターに存在している場合
            If dtrRows.Length > 0 Then
                ' String.Equals is an exact, case-sensitive comparison. Only the exact texts
                ' "Japanese" and "English" select the JP and EN columns, and any other value, such
                ' as "German" or a language that was never set, falls to the GM columns.
                If PUstLanguage.Equals(PUcoLJapanese) Then
                    stJpTitle = PUcoMMJP_Title
                    stJpMessage = PUcoMMJP_Message
                ElseIf PUstLanguage.Equals(PUcoLEnglish) Then
                    stJpTitle = PUcoMMEN_Title
                    stJpMessage = PUcoMMEN_Message
                Else
                    stJpTitle = PUcoMMGM_Title
                    stJpMessage = PUcoMMGM_Message
                End If

                ' When several rows share the ID, only the first match is used.
                lstTitle = dtrRows(0).Item(stJpTitle).ToString
                lstMessage = dtrRows(0).Item(stJpMessage).ToString

                ' Extra detail goes on its own line below the master text. Because astMessage
                ' defaults to "", callers that omit it get the master text alone.
                If Not astMessage.Equals("") Then
                    lstMessage = lstMessage & vbCrLf & astMessage
                End If

                ' The Buttons cell must hold an integer. A non-numeric cell makes CInt throw, the
                ' Catch shows the system error instead, and the cast to MsgBoxStyle keeps the
                ' combined button and icon bits.
                linButtons = CInt(dtrRows(0).Item(PUcoMMButtons).ToString)
                lstRes = MsgBox(lstMessage, CType(linButtons, MsgBoxStyle), lstTitle)

            Else
                ' For an unknown ID, a plain box with only an OK button and the ID appended is
                ' shown, so callers get MsgBoxResult.Ok back.
                lstRes = MsgBox("メッセージが登録されていません。　エラーコード：" & astMessageID)
            End If
            Return lstRes
        Catch ex As Exception
            ' Any failure in lookup, conversion or display ends here with an exclamation box that
            ' carries the exception text.
            lstMessage = "システムエラーが発生しました。" & vbCrLf & ex.Message.ToString
            MsgBox(lstMessage, MsgBoxStyle.Exclamation)

            ' lstRes was initialized to Nothing, which is 0 for this enum and equals no button
            ' result, so after an error a caller comparing the result to Ok, Yes or Cancel sees no
            ' match.
            Return lstRes
        Finally
            ' Only clears the local row array; it does not affect the value already being
            ' returned.
            dtrRows = Nothing
        End Try

    End Function
#End Region

End Module
