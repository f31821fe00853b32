Imports System.Data.SqlClient

''' <summary>
''' Loads the base settings (BaseInfo) from the one row of Ｔ＿基本情報.
''' </summary>
Public Class clsCommon

    ''' <summary>
    ''' Fills info from Ｔ＿基本情報. UseMstDir names the master folder of SpJrConfig.xml; the
    ''' settings now live in the database, so it is not read. False when the row can't be read.
    ''' </summary>
    Public Function GetBaseinfo(ByRef info As BaseInfo, ByVal UseMstDir As String) As Boolean
        ' Both public entry points share ReadBaseinfo, so this returns its result directly.
        Return ReadBaseinfo(info)
    End Function

    ''' <summary>Reads Ｔ＿基本情報 again, after the program has written it.</summary>
    Public Sub GetBaseinfo2(ByRef info As BaseInfo)
        ' The Boolean result is dropped, so a failed read here shows only in SPJr_Exception.txt
        ' and leaves info as the read left it.
        ReadBaseinfo(info)
    End Sub

    ''' <summary>
    ''' info is ByRef, so each assignment changes the caller's structure at once; if a column is
    ''' missing or will not convert, the fields set before it keep their new values while the rest
    ''' keep their old ones.
    ''' </summary>
    Private Function ReadBaseinfo(ByRef info As BaseInfo) As Boolean
        Try
            Using cn As New SqlConnection(MC.Str.GetServerConnection())
                Dim cm As New SqlCommand("SELECT * FROM Ｔ＿基本情報 WHERE ID = 1", cn)
                cn.Open()
                Using dr As SqlDataReader = cm.ExecuteReader()
                    ' With no row for ID 1 this returns False without logging, and the Using
                    ' blocks still close the reader and the connection.
                    If Not dr.Read() Then Return False

                    info.gTotal1.Total1Title = TextOf(dr("集計名1"))
                    info.gTotal1.Total1Start = DateOf(dr("集計スタート1"))
                    info.gTotal1.Total1End = DateOf(dr("集計エンド1"))
                    info.gTotal2.Total2Title = TextOf(dr("集計名2"))
                    info.gTotal2.Total2Start = DateOf(dr("集計スタート2"))
                    info.gTotal2.Total2End = DateOf(dr("集計エンド2"))
                    info.gTotal3.Total3Title = TextOf(dr("集計名3"))
                    info.gTotal3.Total3Start = DateOf(dr("集計スタート3"))
                    info.gTotal3.Total3End = DateOf(dr("集計エンド3"))
                    info.gTotal4.Total4Title = TextOf(dr("集計名4"))
                    info.gTotal4.Total4Start = DateOf(dr("集計スタート4"))
                    info.gTotal4.Total4End = DateOf(dr("集計エンド4"))

                    ' Only the S01 and S02 slots are read; S03 to S10 keep whatever the caller's
                    ' structure held, which is 0 for a new BaseInfo, and Henkyakubi picks the slot
                    ' by the user type's number.
                    info.gIndiviRentalPeriod.IndRenPer_S01 = NumberOf(dr("個人貸出期間(生徒）"))
                    info.gIndiviRentalPeriod.IndRenPer_S02 = NumberOf(dr("個人貸出期間(職員）"))
                    info.gMaxRentalCount.MaxRental_S01 = NumberOf(dr("最大貸出可能冊数(生徒）"))
                    info.gMaxRentalCount.MaxRental_S02 = NumberOf(dr("最大貸出可能冊数(職員）"))
                    info.gMaxRentalCountFlag.MaxRentalCountFlag_S01 = NumberOf(dr("最大貸出可能冊数フラグ(生徒）"))
                    info.gMaxRentalCountFlag.MaxRentalCountFlag_S02 = NumberOf(dr("最大貸出可能冊数フラグ(職員）"))

                    info.ClassRentalPeriod = NumberOf(dr("クラス貸出期間"))
                    info.RentalPeriodElongation = NumberOf(dr("貸出期間延長"))
                    ' Any nonzero value counts as on, and NULL reads as 0, so a NULL flag is off.
                    info.RentalPeriodFlag = NumberOf(dr("貸出期間延長チェック")) <> 0
                    info.NotToBeTakenOutFlag = NumberOf(dr("帯出禁止フラグ")) <> 0
                    info.Information_Protect = NumberOf(dr("情報保護")) <> 0
                    info.RentalResultsIndication = NumberOf(dr("貸出実績表示"))
                    ' The number ranges are read as Double, and NULL gives 0.
                    info.BookStartNo = CodeOf(dr("蔵書スタート番号"))
                    info.BookEndNo = CodeOf(dr("蔵書エンド番号"))
                    info.StudentStartNo = CodeOf(dr("生徒スタート番号"))
                    info.StudentEndNo = CodeOf(dr("生徒エンド番号"))
                    info.ReserveIndication = NumberOf(dr("予約表示"))
                    info.ReserveIndicationFlag = NumberOf(dr("予約表示フラグ")) <> 0
                    info.ReserveIndication_Name = NumberOf(dr("予約者名表示")) <> 0
                    info.ReturntoRental = NumberOf(dr("返却日貸出")) <> 0
                    info.AutoReturn = NumberOf(dr("自動返却貸出")) <> 0
                    info.Mediumcheck = NumberOf(dr("媒体別冊数チェック")) <> 0
                    ' The table keeps seconds; the lending desk's timer takes milliseconds.
                    info.ClearTime = NumberOf(dr("貸出返却画面クリア時間")) * 1000
                End Using
            End Using
            ' True is reached only after every column has been read and converted.
            Return True
        Catch ex As Exception
            ' Errors from opening, querying or converting all end here.
            clsCommon2.WriteExceptionLog("基本情報を読めませんでした。clsCommon：GetBaseinfo", ex)
            Return False
        End Try
    End Function

    Private Shared Function TextOf(ByVal value As Object) As String
        Return If(IsDBNull(value), "", CStr(value))
    End Function

    Private Shared Function DateOf(ByVal value As Object) As Date
        ' A NULL date becomes the fixed literal below rather than Date's default value.
        Return If(IsDBNull(value), #1/1/1900#, CDate(value))
    End Function

    Private Shared Function NumberOf(ByVal value As Object) As Integer
        ' CInt rounds a fractional column value to the nearest whole number, with halves going to
        ' the even one, so 2.5 gives 2 and 3.5 gives 4.
        Return If(IsDBNull(value), 0, CInt(value))
    End Function

    Private Shared Function CodeOf(ByVal value As Object) As Double
        Return If(IsDBNull(value), 0, CDbl(value))
    End Function

End Class
