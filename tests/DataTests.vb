Imports System.Data.SqlClient
''' <summary>
''' The data layer as the control uses it: clsMyFunktionsstelle over the shared _FunktionDetail.Globals.conn.
''' </summary>
<Collection("BEA")>
Public Class DataTests

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so the shared connection and the
    ''' staff number are set again before every test runs.
    ''' </summary>
    Public Sub New()
        _FunktionDetail.Globals.conn.sConnectionString = SqlServerFixture.Verbindung
        ' Staff number 2 is the value that the write tests later expect in iMutierer after
        ' Save_Data and Delete_Thema.
        _FunktionDetail.Globals.Mitarbeiternr = 2
    End Sub

    ''' <summary>
    ''' Lade loads one record into a fresh object, so no test reuses another test's loaded fields.
    ''' </summary>
    Private Function Lade(nr As Integer) As clsMyFunktionsstelle
        Dim fs As New clsMyFunktionsstelle
        fs.Get_Data(nr)
        Return fs
    End Function

    <Fact>
    Public Sub Get_Data_LoadsRecordAndChanger()
        Dim fs = Lade(1)
        Assert.Equal("Informatik", fs.sBezeichnung.Value)
        Assert.Equal("100", fs.sFunktionsnummer.Value)
        Assert.Equal(3, fs.iParentID.Value)
        Assert.Equal(New DateTime(2024, 1, 15, 10, 0, 0), fs.daErstellt_am.Value)
        ' MutiererText has the form "Name Vorname, TG number", the same form Get_Mutierer returns.
        Assert.Equal("Keller Anna, TG0002", fs.MutiererText)
        ' A number with no record fails instead of keeping the last record's values.
        Assert.ThrowsAny(Of Exception)(Function() fs.Get_Data(999))
    End Sub

    <Fact>
    Public Sub Get_Mutierer_NamesStaffAndBracesUnknownNumber()
        Dim fs As New clsMyFunktionsstelle
        Assert.Equal("Brunner Urs, TG0003", fs.Get_Mutierer(3))
        Assert.Equal("{999}", fs.Get_Mutierer(999))
    End Sub

    <Fact>
    Public Sub Get_Parent_GivesParentsBezeichnungOrEmpty()
        Assert.Equal("Direktion", Lade(1).Get_Parent())
        ' Record 1's parent is record 3, giving "Direktion"; record 3 has no parent, so the result
        ' is the empty string rather than an exception.
        Assert.Equal("", Lade(3).Get_Parent())
    End Sub

    <Fact>
    Public Sub Get_Mitarbeiterdaten_ListsStaffOfRecord()
        Dim dt As DataTable = Lade(1).Get_Mitarbeiterdaten()
        ' The order is checked too: Keller must come before Muster.
        Assert.Equal({"Keller", "Muster"}, dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Name"))).ToArray())
    End Sub

    <Fact>
    Public Sub Get_Beziehungen_ListsLinkedRecords()
        Dim dt As DataTable = Lade(1).Get_Beziehungen()
        Assert.Equal(3, dt.Rows.Count)
        Assert.Equal("Funktionstelle", dt.Rows(0)("Typ"))
        ' Only row 0 is checked in detail, as a link of type Funktionstelle to record 2.
        Assert.Equal(2, CInt(dt.Rows(0)("KeyValue")))
    End Sub

    <Fact>
    Public Sub Save_Data_WritesBackStamped()
        ' The test edits a copy of record 1, so the seed record stays unchanged for the other
        ' tests on the same database.
        Dim nr = New clsMyFunktionsstelle().Create_Copy(1)
        Dim fs = Lade(nr)
        fs.sBezeichnung = "Geändert"
        fs.Save_Data()
        Dim neu = Lade(nr)
        Assert.Equal("Geändert", neu.sBezeichnung.Value)
        ' Save_Data stamps the changer from Globals.Mitarbeiternr, which is 2 here, and the
        ' current time, allowed one minute either way.
        Assert.Equal(2, neu.iMutierer.Value)
        Assert.InRange(neu.daMutiert_am.Value, Now.AddMinutes(-1), Now.AddMinutes(1))
    End Sub

    <Fact>
    Public Sub Add_New_InsertsBlankActiveRecordUnderFreshKeys()
        Dim fs As New clsMyFunktionsstelle
        Dim nr = fs.Add_New()
        ' Two Add_New calls in a row must give different keys.
        Assert.NotEqual(nr, New clsMyFunktionsstelle().Add_New())
        Dim neu = Lade(nr)
        Assert.Equal(nr, neu.iFunktionstelleNr.Value)
        Assert.Equal("", neu.sBezeichnung.Value)
        Assert.True(neu.bAktiv.Value)
    End Sub

    <Fact>
    Public Sub Create_Copy_InsertsCopyAndKeepsOriginal()
        Dim nr = New clsMyFunktionsstelle().Create_Copy(1)
        Assert.NotEqual(1, nr)
        ' The copy carries over the Bezeichnung under a new key, and record 1 still loads under
        ' its own key.
        Assert.Equal("Informatik", Lade(nr).sBezeichnung.Value)
        Assert.Equal(1, Lade(1).iFunktionstelleNr.Value)
    End Sub

    <Fact>
    Public Sub Delete_Thema_MarksInactiveAndKeepsRow()
        Dim nr = New clsMyFunktionsstelle().Create_Copy(2)
        ' Delete_Thema only clears bAktiv and stamps the changer; the row can still be loaded.
        Call New clsMyFunktionsstelle().Delete_Thema(nr)
        Dim fs = Lade(nr)
        Assert.False(fs.bAktiv.Value)
        Assert.Equal(2, fs.iMutierer.Value)
    End Sub

    <Fact>
    Public Sub Delete_RemovesRow_SelectAll_ListsEveryRow()
        Dim nr = New clsMyFunktionsstelle().Create_Copy(2)
        Dim vorher = New clsMyFunktionsstelle().SelectAll()
        Assert.Contains(vorher.Rows.Cast(Of DataRow), Function(r) CInt(r("FunktionstelleNr")) = nr)
        ' SelectAll must also list a row keyed -1.
        Assert.Contains(vorher.Rows.Cast(Of DataRow), Function(r) CInt(r("FunktionstelleNr")) = -1)
        Call New clsMyFunktionsstelle().Delete(nr)
        Dim nachher = New clsMyFunktionsstelle().SelectAll()
        ' Delete really removes the row, so the count drops by exactly one.
        Assert.Equal(vorher.Rows.Count - 1, nachher.Rows.Count)
        Assert.DoesNotContain(nachher.Rows.Cast(Of DataRow), Function(r) CInt(r("FunktionstelleNr")) = nr)
    End Sub

    <Fact>
    Public Sub Insert_UnderExistingKey_ThrowsWithCause()
        ' Key 1 already exists, so this insert breaks the key.
        Dim fs As New clsFunktionstelle With {.iFunktionstelleNr = 1}
        Dim ex = Assert.Throws(Of Exception)(Function() fs.Insert())
        ' Insert wraps the SqlException in a plain Exception with a fixed message and keeps the
        ' SqlException as InnerException.
        Assert.Equal("clsFunktionstelle::Insert::Error occured.", ex.Message)
        Assert.IsType(Of SqlException)(ex.InnerException)
    End Sub

End Class
