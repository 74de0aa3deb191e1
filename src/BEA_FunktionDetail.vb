' Shows and edits one record fetched through the FS object, chosen by the FunktionNr property.
' Assigning a new FunktionNr calls get_data. get_data fills the text boxes, the active checkbox
' and the employee grid, then points the embedded Beziehungen1 control at the record's key.
' Save_Data copies the edited fields back into the same FS object and saves it. The option
' properties also write their values into the shared Globals, and double-clicks in Beziehungen1
' are raised again as this class's own event.
Imports _MyBeziehungen
Imports _FunktionDetail.DB
Imports _FunktionDetail.Globals
Public Class BEA_FunktionDetail
    ''' <summary>
    ''' Raised with the same arguments received from Beziehungen1 (see the handler at the end), so a
    ''' host can subscribe here instead of to the inner control.
    ''' </summary>
    Public Event Beziehungen_DoubleClicked(keyvalue As Integer, ByVal Typ As String, ByVal NewWindows As Boolean)

    Private m_ConnectionString As String
    Private m_FunktionNr As Integer
    Private m_Mitarbeiternr As Integer
    Private m_TempFilePath As String

    Private m_Show_Toolbar As Boolean = True
    Private m_Show_Editfunctions As Boolean = True
    ''' <summary>
    ''' Holds the record between get_data and Save_Data, so saving writes back to whichever record
    ''' was loaded last.
    ''' </summary>
    Dim FS As New _FunktionDetail.DB.clsMyFunktionsstelle

    <System.ComponentModel.DefaultValue(CStr(Nothing))>
    <System.ComponentModel.Description("ConnectionString")>
    <System.ComponentModel.Category("Options")>
    Public Property ConnectionString As String
        Get
            Return Me.m_ConnectionString
        End Get
        Set(value As String)
            ' Only a changed value reaches the shared connection. Reassigning the current string
            ' does nothing.
            If Not (Me.m_ConnectionString = value) Then

                Me.m_ConnectionString = value
                _FunktionDetail.Globals.conn.sConnectionString = Me.m_ConnectionString

            End If

        End Set
    End Property

    <System.ComponentModel.DefaultValue(-1)>
    <System.ComponentModel.Description("ThemaNr")>
    <System.ComponentModel.Category("Options")>
    Public Property FunktionNr() As Integer
        Get
            Return Me.m_FunktionNr
        End Get

        Set(ByVal value As Integer)
            ' Because of this check, assigning the current number does not reload; call
            ' Refresh_Details to force it. In the constructor, m_FunktionNr starts at 0, so
            ' assigning -1 counts as a change and runs a load for -1.
            If Not (Me.m_FunktionNr = value) Then

                Me.m_FunktionNr = value
                Try
                    Refresh_Details()
                Catch ex As Exception
                    ' A failed load is shown to the user and not rethrown. m_FunktionNr keeps the
                    ' new number even though the fields may still show the previous record.
                    MsgBox(ex.Message)
                End Try
            End If
        End Set
    End Property

    <System.ComponentModel.DefaultValue(1)>
    <System.ComponentModel.Description("Mitarbeiternr")>
    <System.ComponentModel.Category("Options")>
    Public Property Mitarbeiternr() As Integer
        Get
            Return Me.m_Mitarbeiternr
        End Get

        Set(ByVal value As Integer)
            If Not (Me.m_Mitarbeiternr = value) Then

                Me.m_Mitarbeiternr = value
                ' Writes to a shared global, so the value is seen outside this instance.
                Globals.Mitarbeiternr = Me.m_Mitarbeiternr
            End If
        End Set
    End Property
    <System.ComponentModel.DefaultValue("h:\tssettings\bea")>
    <System.ComponentModel.Description("Temp Filepath")>
    <System.ComponentModel.Category("Options")>
    Public Property TempFilePath() As String
        Get
            Return Me.m_TempFilePath
        End Get

        Set(ByVal value As String)
            If Not (Me.m_TempFilePath = value) Then

                Me.m_TempFilePath = value
                ' Shared global as well. The last instance to set it decides the path.
                Globals.TmpFilepath = Me.m_TempFilePath
            End If
        End Set
    End Property

    <System.ComponentModel.DefaultValue(True)>
    <System.ComponentModel.Description("Dateimenu anzeigen")>
    <System.ComponentModel.Category("Options")>
    Public Property Show_Toolbar() As Boolean
        Get
            Return Me.m_Show_Toolbar
        End Get

        Set(ByVal value As Boolean)
            If Not (Me.m_Show_Toolbar = value) Then

                Me.m_Show_Toolbar = value
                ' Only a changed value updates the visibility. The constructor applies the initial
                ' state.
                Set_ShowToolbar()
            End If
        End Set
    End Property

    <System.ComponentModel.DefaultValue(True)>
    <System.ComponentModel.Description("Editfunktionen anzeigen")>
    <System.ComponentModel.Category("Options")>
    Public Property Show_Editfunctions() As Boolean
        Get
            Return Me.m_Show_Editfunctions
        End Get

        Set(ByVal value As Boolean)
            If Not (Me.m_Show_Editfunctions = value) Then

                Me.m_Show_Editfunctions = value
                ' Hides or shows only the save button (ToolStripButton1).
                Set_EditFunctions()
            End If
        End Set
    End Property
    Sub Refresh_Details()

        Call get_data()


    End Sub
    Sub Set_EditFunctions()
        ToolStripButton1.Visible = Me.m_Show_Editfunctions
    End Sub
    Sub Set_ShowToolbar()
        ToolStrip1.Visible = Me.m_Show_Toolbar
    End Sub
    Public Sub New()
        InitializeComponent()
        ' The connection string "BEA" comes from the host's configuration file, not from this code.
        Me.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings("BEA")?.ConnectionString
        ' Set before FunktionNr, so Globals.Mitarbeiternr is already 1 when the assignment on the
        ' next line triggers the first load.
        Me.Mitarbeiternr = 1
        Me.FunktionNr = -1
        Me.TempFilePath = "h:\tssettings\bea"
        ' Writes the globals directly, even where the setters skipped them because nothing
        ' changed. Globals.sConnectionString is set only here.
        _FunktionDetail.Globals.conn.sConnectionString = Me.ConnectionString
        _FunktionDetail.Globals.sConnectionString = Me.ConnectionString
        _FunktionDetail.Globals.Mitarbeiternr = Me.Mitarbeiternr
        _FunktionDetail.Globals.TmpFilepath = Me.TempFilePath
        ' The setters act only on change, so the initial True values have to be applied to the
        ' toolbar explicitly.
        Call Set_ShowToolbar()
        Call Set_EditFunctions()
        ' Beziehungen1 gets copies of these values here only. The property setters above do not
        ' forward later changes to it.
        Beziehungen1.ConnectionString = Me.ConnectionString
        Beziehungen1.Mitarbeiternr = Me.Mitarbeiternr
        Beziehungen1.TempFilePath = Me.TempFilePath

    End Sub


    Public Sub get_data()

        FS.Get_Data(Me.FunktionNr)
        ' Null database values become empty text instead of throwing on .Value.
        If FS.sFunktionsnummer.IsNull Then
            txtFunktionsnummer.Text = ""
        Else
            txtFunktionsnummer.Text = FS.sFunktionsnummer.Value
        End If

        If FS.sFunktionsstelle.IsNull Then
            txtFunktionsstelle.Text = ""
        Else
            txtFunktionsstelle.Text = FS.sFunktionsstelle.Value
        End If

        If FS.sBezeichnung.IsNull Then
            txtBezeichnung.Text = ""
        Else
            txtBezeichnung.Text = FS.sBezeichnung.Value
        End If
        If FS.sBeschreibung.IsNull Then
            txtBeschreibung.Text = ""
        Else
            txtBeschreibung.Text = FS.sBeschreibung.Value
        End If
        txtMutiertam.Text = FS.daMutiert_am.ToString
        txtErstelltam.Text = FS.daErstellt_am.ToString
        txtMutierer.Text = FS.MutiererText
        cbAktiv.Checked = FS.bAktiv.Value
        txtParent.Text = FS.Get_Parent

        Dim dt As DataTable = FS.Get_Mitarbeiterdaten
        ' Clearing DataSource first makes the grid drop its previous binding. DataMember then
        ' picks the new table by name.
        C1Mitarbeiter.DataSource = Nothing
        C1Mitarbeiter.DataSource = dt
        C1Mitarbeiter.DataMember = dt.TableName

        Beziehungen1.Type = "Funktionstelle"
        ' The relationship panel is keyed by the loaded record's own number (iFunktionstelleNr),
        ' not by FunktionNr.
        Beziehungen1.KeyValue = FS.iFunktionstelleNr.Value

    End Sub
    Public Sub Save_Data()
        ' Only these four text fields and the active flag are written back. Dates, Mutierer,
        ' parent and the employee grid are display-only.
        FS.sBezeichnung = txtBezeichnung.Text

        FS.sBeschreibung = txtBeschreibung.Text
        FS.sFunktionsnummer = txtFunktionsnummer.Text
        FS.sFunktionsstelle = txtFunktionsstelle.Text


        FS.bAktiv = cbAktiv.Checked
        FS.Save_Data()
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ' The only save path in this class, reached through the toolbar button that
        ' Show_Editfunctions can hide.
        Call Save_Data()
    End Sub

    Private Sub BEA_FunktionDetail_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub GroupBox2_Enter(sender As Object, e As EventArgs) Handles GroupBox2.Enter

    End Sub
    Private Sub C1Beziehungen_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Beziehungen1_C1Beziehungen_DoubleClicked(keyvalue As Integer, Typ As String, NewWindows As Boolean) Handles Beziehungen1.C1Beziehungen_DoubleClicked
        RaiseEvent Beziehungen_DoubleClicked(keyvalue, Typ, NewWindows)
    End Sub
End Class
