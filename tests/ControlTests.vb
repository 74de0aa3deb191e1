Imports System.Reflection
''' <summary>
''' BEA_FunktionDetail on a shown form, its fields found by name.
''' </summary>
<Collection("BEA")>
Public Class ControlTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with a new, shown form and a
    ''' new control, and Dispose closes the form.
    ''' </summary>
    Private ReadOnly m_Form As New Form
    Private ReadOnly m_Detail As New BEA_FunktionDetail With {.Dock = DockStyle.Fill}

    Public Sub New()
        m_Form.Controls.Add(m_Detail)
        m_Form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Form.Dispose()
    End Sub

    ''' <summary>
    ''' Searches all nested controls by name; a name that is not found throws
    ''' IndexOutOfRangeException and fails the test.
    ''' </summary>
    Private Function Feld(name As String) As Control
        Return m_Detail.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Public Sub FunktionNr_ShowsRecord()
        m_Detail.FunktionNr = 1
        Assert.Equal("100", Feld("txtFunktionsnummer").Text)
        Assert.Equal("10", Feld("txtFunktionsstelle").Text)
        Assert.Equal("Informatik", Feld("txtBezeichnung").Text)
        Assert.Equal("Betrieb und Entwicklung", Feld("txtBeschreibung").Text)
        ' Both dates are compared through DateTime.ToString, so the expected text follows the
        ' current culture of the machine running the test.
        Assert.Equal(New DateTime(2024, 1, 15, 10, 0, 0).ToString, Feld("txtErstelltam").Text)
        Assert.Equal(New DateTime(2024, 3, 1, 14, 30, 0).ToString, Feld("txtMutiertam").Text)
        Assert.Equal("Keller Anna, TG0002", Feld("txtMutierer").Text)
        Assert.True(CType(Feld("cbAktiv"), CheckBox).Checked)
        Assert.Equal("Direktion", Feld("txtParent").Text)
        Assert.Equal(2, CType(Feld("C1Mitarbeiter"), DataGridView).Rows.Count)
        Assert.Equal(3, CType(Feld("C1Beziehungen"), DataGridView).Rows.Count)

        ' Record 2 checks that switching records clears the old values: an empty description, one
        ' staff member and no linked records.
        m_Detail.FunktionNr = 2
        Assert.Equal("", Feld("txtBeschreibung").Text)
        Assert.Equal(1, CType(Feld("C1Mitarbeiter"), DataGridView).Rows.Count)
        Assert.Equal(0, CType(Feld("C1Beziehungen"), DataGridView).Rows.Count)
    End Sub

    <Fact>
    Public Sub SaveButton_WritesFieldsStamped()
        ' The test saves to the record whose number Create_Copy(1) returns, not to record 1, which
        ' FunktionNr_ShowsRecord reads.
        Dim nr = New clsMyFunktionsstelle().Create_Copy(1)
        m_Detail.FunktionNr = nr
        m_Detail.Mitarbeiternr = 3
        Feld("txtFunktionsnummer").Text = "200"
        Feld("txtFunktionsstelle").Text = "20"
        Feld("txtBezeichnung").Text = "Neu"
        Feld("txtBeschreibung").Text = "Neu beschrieben"
        CType(Feld("cbAktiv"), CheckBox).Checked = False
        CType(Feld("ToolStrip1"), ToolStrip).Items("ToolStripButton1").PerformClick()

        Dim fs As New clsMyFunktionsstelle
        fs.Get_Data(nr)
        Assert.Equal({"200", "20", "Neu", "Neu beschrieben"}, {fs.sFunktionsnummer.Value, fs.sFunktionsstelle.Value, fs.sBezeichnung.Value, fs.sBeschreibung.Value})
        Assert.False(fs.bAktiv.Value)
        Assert.Equal(3, fs.iMutierer.Value)
        Assert.InRange(fs.daMutiert_am.Value, Now.AddMinutes(-1), Now.AddMinutes(1))
    End Sub

    <Fact>
    Public Sub DoubleClickOnLinkedRecord_RaisesKeyAndType()
        Dim gemeldet As Object() = Nothing
        AddHandler m_Detail.Beziehungen_DoubleClicked, Sub(key, typ, neu) gemeldet = {key, typ, neu}
        m_Detail.FunktionNr = 1
        Dim grid = Feld("C1Beziehungen")
        ' OnCellDoubleClick is protected, so it is called through reflection;
        ' DataGridViewCellEventArgs(0, 1) is column 0 of row 1, the second linked record. Ctrl is
        ' not held, so the third value must be False.
        grid.GetType().GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(0, 1)})
        Assert.Equal(New Object() {3, "Funktionstelle", False}, gemeldet)
    End Sub

    <Fact>
    Public Sub ShowProperties_HideToolbarAndSaveButton()
        Dim leiste = CType(Feld("ToolStrip1"), ToolStrip)
        m_Detail.Show_Editfunctions = False
        Assert.True(leiste.Visible)
        Assert.False(leiste.Items("ToolStripButton1").Visible)
        m_Detail.Show_Toolbar = False
        Assert.False(leiste.Visible)
        ' ToolStripItem.Visible reports an item as shown only while its strip is shown, so the
        ' toolbar is made visible again before the button is checked.
        m_Detail.Show_Toolbar = True
        m_Detail.Show_Editfunctions = True
        Assert.True(leiste.Items("ToolStripButton1").Visible)
    End Sub

    <Fact>
    Public Sub ConnectionString_ReachesLaterLoads()
        Assert.Equal(SqlServerFixture.Verbindung, m_Detail.ConnectionString)
        ' Nothing listens on port 1, and the short timeout lets the failing load end quickly; the
        ' next line checks that the string reaches Globals.conn.
        m_Detail.ConnectionString = "data source=127.0.0.1,1;initial catalog=BEA;user id=sa;password=x;Connect Timeout=3"
        Assert.Equal(m_Detail.ConnectionString, _FunktionDetail.Globals.conn.sConnectionString)
        Assert.ThrowsAny(Of Exception)(Sub() m_Detail.Refresh_Details())
        m_Detail.ConnectionString = SqlServerFixture.Verbindung
        m_Detail.Refresh_Details()
        Assert.Equal("Neue Funktionstelle", Feld("txtBezeichnung").Text)
    End Sub

End Class
