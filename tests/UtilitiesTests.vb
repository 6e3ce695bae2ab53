Imports System.IO
Imports Utilities
Imports Utilities.UtilitiesHelper

''' <summary>
''' Utilities over the shipped databases (bin/*.db, built from 004_OrderEntry/src/Databases/*.sql):
''' the scrip masters answer symbols, expiries and contracts; a user's settings database opens.
''' </summary>
Public Class UtilitiesTests

    ''' <summary>A fresh folder holding copies of the shipped databases (beside the program, where the harness puts them).</summary>
    Private Shared Function CopyShippedDatabases() As String
        ' Each call copies the two databases from the startup folder into a new temp folder named
        ' by a GUID, so tests never write to the originals or to each other's copies; a missing
        ' source file makes File.Copy throw before any assertion runs.
        Dim lstrBin As String = Application.StartupPath
        Dim lstrFolder As String = Path.Combine(Path.GetTempPath(), "UtilitiesTests_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(lstrFolder)
        For Each lstrName As String In New String() {"Masters.db", "UserScreenFields.db"}
            File.Copy(Path.Combine(lstrBin, lstrName), Path.Combine(lstrFolder, lstrName))
        Next
        Return lstrFolder
    End Function

    <Fact>
    Public Sub UtilityScript_AnswersSymbolsExpiriesAndContractsFromTheMasters()
        LocalDbUtility.DatabaseFolder = CopyShippedDatabases()
        ' MastersConnection is Shared, so it is cleared before initialising, to keep a connection
        ' left by another test from carrying over to this one.
        UtilityScript.MastersConnection = Nothing
        Dim lobjScript As New UtilityScript
        lobjScript.InitializeUtilityScrip()

        Assert.Contains("NIFTY", lobjScript.GetScriptSymbols(2, 2, "", ""))
        Assert.Equal(New String() {"HDFCBANK", "INFY", "RELIANCE", "SBIN", "TCS"}, lobjScript.GetScriptSymbols(1, 1, "", ""))
        Assert.Equal(New String() {"31 Dec 2026", "28 Jan 2027", "25 Feb 2027"}, lobjScript.FetchScriptExpiryDates("2", "2"))

        ' The short expiry shown to users is turned into its long form before the contract lookup,
        ' and the strike goes through GetActualStrikePrice, yet DisplayStrikePrice reads back as
        ' "18500.00".
        Dim lstrExpiry As String = lobjScript.GetLongExpiryDateForScript(2, "31 Dec 2026", "2")
        Dim lobjContract As Contract = CType(lobjScript.GetScript(2, 2, "NIFTY", "OPTIDX", lstrExpiry, UtilityScript.GetActualStrikePrice("18500"), "PE"), Contract)
        Assert.Equal(35024L, lobjContract.Token)
        Assert.Equal("18500.00", lobjContract.DisplayStrikePrice)
        Assert.Equal("IDEA", lobjScript.GetScript(2, 1006L, 1).Symbol)
        ' With exchange 1 and market 1, the symbol IDEA with series BE is expected to find no
        ' script, so GetScript returns Nothing.
        Assert.Null(lobjScript.GetScript(1, 1, "IDEA", "BE"))
    End Sub

    <Fact>
    Public Sub LocalDbUtility_OpensAUsersOwnCopyOfTheSettingsDatabase()
        Dim lstrFolder As String = CopyShippedDatabases()
        Dim lobjConnection As Finisar.SQLite.SQLiteConnection = Nothing

        ' The connection starts as Nothing and is used afterwards, so the call sets it; the copy
        ' lands in a subfolder named after user 42.
        Assert.True(LocalDbUtility.OpenUserSpecificDatabase(lobjConnection, 42, "UserScreenFields", lstrFolder))
        Assert.True(File.Exists(Path.Combine(lstrFolder, "42", "UserScreenFields.db")))
        Assert.True(LocalDbUtility.DoesTableExist("UserSettings", lobjConnection))
        Assert.True(LocalDbUtility.ExecuteInsertQuery(lobjConnection, "INSERT INTO UserSettings (UStKey, UStValue) VALUES ('K', 'V')"))
        lobjConnection.Close()

        ' An unknown database name is reported as False rather than thrown.
        Assert.False(LocalDbUtility.OpenUserSpecificDatabase(lobjConnection, 42, "NoSuchDatabase", lstrFolder))
    End Sub

    ' Rebuilding a user's screen-field table is not reported as done when its rows could not be fetched.
    <Fact>
    Public Sub UploadUserScreenFields_FailedFetchIsNotReportedAsSuccess()
        Dim lobjConnection As Finisar.SQLite.SQLiteConnection = Nothing
        Dim lobjUpload As New LocalDb.UploadUserScreenFields(42, lobjConnection)
        Assert.False(lobjUpload.OnUploadUserScreenFields())
    End Sub

    <Fact>
    Public Sub UtilityEMS_OffersOnlyThePairsTheLoginAllows()
        Dim lobjEMS As New UtilityEMS
        ' Each login entry pairs an exchange id and a market id around a caret; only exchange 2 is
        ' granted, which the assertions below expect to appear as NSE alone.
        lobjEMS.InitializeEMS(New String() {"2^1", "2^2"})

        Assert.Equal(New String() {"NSE"}, lobjEMS.GetValidExchanges(False))
        Assert.False(lobjEMS.IsValidExchange(Constants.General.EX_BSE_VALUE))
        Assert.Equal("", lobjEMS.ValidEMSCombination("NSE", Constants.General.SGT_FUTURES, Constants.General.MKT_DERIVATIVE))
        Assert.NotEqual("", lobjEMS.ValidEMSCombination("NSE", Constants.General.SGT_FUTURES, Constants.General.MKT_CURRENCY))
    End Sub

End Class
