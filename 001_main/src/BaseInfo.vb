''' <summary>
''' 基本情報インターフェース: the settings of Ｔ＿基本情報 that the screens read. clsCommon.GetBaseinfo
''' fills it. Index S01 of the per-user-type settings is the pupils' (利用者 0 and 1), S02 the
''' staff's (利用者 2).
''' </summary>
Public Structure BaseInfo

    Public Structure Total1Info
        Public Total1Title As String
        Public Total1Start As Date
        Public Total1End As Date
    End Structure

    Public Structure Total2Info
        Public Total2Title As String
        Public Total2Start As Date
        Public Total2End As Date
    End Structure

    Public Structure Total3Info
        Public Total3Title As String
        Public Total3Start As Date
        Public Total3End As Date
    End Structure

    Public Structure Total4Info
        Public Total4Title As String
        Public Total4Start As Date
        Public Total4End As Date
    End Structure

    ''' <summary>個人貸出期間 (days) by user type.</summary>
    Public Structure IndiviRentalPeriod
        Public IndRenPer_S01, IndRenPer_S02, IndRenPer_S03, IndRenPer_S04, IndRenPer_S05 As Integer
        Public IndRenPer_S06, IndRenPer_S07, IndRenPer_S08, IndRenPer_S09, IndRenPer_S10 As Integer
    End Structure

    ''' <summary>最大貸出可能冊数 by user type.</summary>
    Public Structure MaxRentalCount
        Public MaxRental_S01, MaxRental_S02, MaxRental_S03, MaxRental_S04, MaxRental_S05 As Integer
        Public MaxRental_S06, MaxRental_S07, MaxRental_S08, MaxRental_S09, MaxRental_S10 As Integer
    End Structure

    ''' <summary>最大貸出可能冊数フラグ by user type.</summary>
    Public Structure MaxRentalCountFlag
        Public MaxRentalCountFlag_S01, MaxRentalCountFlag_S02, MaxRentalCountFlag_S03, MaxRentalCountFlag_S04, MaxRentalCountFlag_S05 As Integer
        Public MaxRentalCountFlag_S06, MaxRentalCountFlag_S07, MaxRentalCountFlag_S08, MaxRentalCountFlag_S09, MaxRentalCountFlag_S10 As Integer
    End Structure

    ' 集計1～4: the statistics periods of the school year
    Public gTotal1 As Total1Info
    Public gTotal2 As Total2Info
    Public gTotal3 As Total3Info
    Public gTotal4 As Total4Info

    Public gIndiviRentalPeriod As IndiviRentalPeriod
    Public gMaxRentalCount As MaxRentalCount
    Public gMaxRentalCountFlag As MaxRentalCountFlag

    Public ClassRentalPeriod As Integer         'クラス貸出期間 (days)
    Public RentalPeriodElongation As Integer    '貸出期間延長 (days)
    Public RentalPeriodFlag As Boolean          '貸出期間延長チェック
    Public NotToBeTakenOutFlag As Boolean       '帯出禁止フラグ
    Public Information_Protect As Boolean       '情報保護
    Public RentalResultsIndication As Integer   '貸出実績表示
    Public BookStartNo As Double                '蔵書スタート番号
    Public BookEndNo As Double                  '蔵書エンド番号
    Public StudentStartNo As Double             '生徒スタート番号
    Public StudentEndNo As Double               '生徒エンド番号
    Public ReserveIndication As Integer         '予約表示
    Public ReserveIndicationFlag As Boolean     '予約表示フラグ
    Public ReserveIndication_Name As Boolean    '予約者名表示
    Public ReturntoRental As Boolean            '返却日貸出
    Public AutoReturn As Boolean                '自動返却貸出
    Public Mediumcheck As Boolean               '媒体別冊数チェック
    Public ClearTime As Integer                 '貸出返却画面クリア時間, in milliseconds

End Structure
