' Loads grade data for school subjects from an OleDb database and works out figures for each
' subject. clsRunInfo inspects the open database's table list once to tell which file format it
' holds. clsMatiere wraps one subject by its Id and reads its name, coefficient, code, type, notes
' and timing figures on demand, through the shared command VgDBCommand and the shared reader
' VgDBReader. clsNote holds one grade with its weight. GetNotesFromDB must run before MoyMat or
' MoyMatI, because the average is computed only from the notes already loaded into the list.
Imports Microsoft.VisualBasic
Imports System
Imports System.Convert
Imports System.Data.OleDb

''' <summary>
''' Works out the database format once, in the constructor, and exposes it through Version.
''' </summary>
Public Class clsRunInfo
    ''' <summary>
    ''' Stays Unknown when none of the table-count and table-name patterns below matches.
    ''' </summary>
    Private VmVersion As EgVersion = EgVersion.Unknown

    Public Sub New(ByVal VpDB As OleDbConnection)
        'Regardons si c'est le MDN 2005, MDN2003 ou le MDN v1 qui est ouvert
        Dim VlSchemaTable As DataTable
        ' The restriction keeps only rows of type "TABLE"; column 2 of each schema row is the
        ' table name.
        VlSchemaTable = VpDB.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
        ' The format comes from the number of user tables plus the names of the first rows. For
        ' example, five tables whose first two are Annees and Blocs give MDN_2005, two or three
        ' tables starting with Donnees and Param give MDN_2, and a single Donnees table gives
        ' MDN_1.
        Select Case VlSchemaTable.Rows.Count
            Case 1
                If (VlSchemaTable.Rows(0).ItemArray(2) = "Donnees") Then
                    VmVersion = EgVersion.MDN_1
                End If
            Case 2, 3
                If (VlSchemaTable.Rows(0).ItemArray(2) = "Donnees") And (VlSchemaTable.Rows(1).ItemArray(2) = "Param") Then
                    VmVersion = EgVersion.MDN_2
                End If
            Case 5
                If (VlSchemaTable.Rows(0).ItemArray(2) = "Annees") And (VlSchemaTable.Rows(1).ItemArray(2) = "Blocs") Then
                    VmVersion = EgVersion.MDN_2005
                    'Recherche de la version 2005b
                    Dim VlSchemaTable2 = VpDB.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, "Matieres"})
                    If VlSchemaTable2.Rows.Count = 7 Then VmVersion = EgVersion.MDN_2005b
                End If
        End Select
        VlSchemaTable = Nothing
    End Sub

    Public ReadOnly Property Version() As EgVersion
        Get
            Version = VmVersion
        End Get
    End Property

End Class

''' <summary>
''' One subject, identified by its Matieres Id; most descriptive fields are fetched on first read
''' and cached in the fields below.
''' </summary>
Public Class clsMatiere
    Private VmId As Integer, VmIdPeriode As Integer, VmIdBloc As Integer
    Private VmBlocName As String
    ''' <summary>
    ''' A coefficient of -1, a name of Nothing and a code of "" mean the value is not loaded yet, so
    ''' a stored value equal to its marker is fetched again on every read.
    ''' </summary>
    Private VmName As String = Nothing, VmCoeff As Single = -1, VmApport As Single = 0, VmCodeMat As String = ""
    Private VmNotes As ArrayList = New ArrayList
    Private VmType As EgMatTypes = EgMatTypes.Undefined
    ''' <summary>
    ''' VmJoursCorr at 0 and VmTauxRendues at -1 likewise mean not computed; VmNEpreuves is filled
    ''' as a side effect of TempsCorrec or TauxRendues.
    ''' </summary>
    Private VmJoursCorr As Integer = 0, VmTauxRendues As Single = -1, VmNEpreuves As Integer

    Public Sub New(ByVal VpId As Integer, Optional ByVal VpIdPeriode As Integer = -1, Optional ByVal VpIdBloc As Integer = -1, Optional ByVal VpBlocName As String = "")
        VmId = VpId : VmIdPeriode = VpIdPeriode : VmIdBloc = VpIdBloc : VmBlocName = VpBlocName
    End Sub

    ''' <summary>
    ''' Appends every note row for this subject to VmNotes and returns True if at least one row was
    ''' read; the list is not cleared first, so a second call adds the same notes again.
    ''' </summary>
    Public Function GetNotesFromDB() As Boolean
        Dim VlReturn As Boolean = False

        'Lecture des notes et des coeffs associés
        VgDBCommand.CommandText = "Select Value, Coeff, Arrondi From Notes Where RefId = " & VmId
        VgDBReader = VgDBCommand.ExecuteReader
        With VgDBReader
            Do While .Read
                VmNotes.Add(New clsNote(.GetFloat(0), .GetFloat(1), .GetBoolean(2)))
                VlReturn = True
            Loop
            ' The shared reader is closed before returning, so the shared command can run the next
            ' query.
            .Close()
        End With
        Return VlReturn

    End Function

    ''' <summary>
    ''' Weighted mean: notes 12 (coeff 2) and 15 (coeff 1) give (24 + 15) / 3 = 13. With no notes
    ''' loaded the result is 0/0, which for Single is NaN.
    ''' </summary>
    Private Function GetMoyMat() As Single
        Dim VlTot As Single = 0, VlCoeffTot As Single = 0
        For Each VpNote As clsNote In VmNotes
            VlTot += VpNote.Value * VpNote.Coeff
            VlCoeffTot += VpNote.Coeff
        Next
        Return VlTot / VlCoeffTot
    End Function

    Public ReadOnly Property MoyMat() As Single
        Get
            Return GetMoyMat()
        End Get
    End Property

    Public ReadOnly Property MoyMatI() As Single
        Get
            ' Bonus-type subjects report -1 instead of a mean; reading TypeMat here may trigger
            ' its database lookup.
            If TypeMat = EgMatTypes.BonusAbs Then Return -1
            Return GetMoyMat()
        End Get
    End Property

    Public ReadOnly Property Id() As Integer
        Get
            Id = VmId
        End Get
    End Property

    Public ReadOnly Property IdPeriode() As Integer
        Get
            IdPeriode = VmIdPeriode
        End Get
    End Property

    Public ReadOnly Property IdBloc() As Integer
        Get
            IdBloc = VmIdBloc
        End Get
    End Property

    Public ReadOnly Property BlocName() As String
        Get
            Return VmBlocName
        End Get
    End Property

    ''' <summary>
    ''' Total in days of the gaps between each note's Date and DateR. Rows with a zero gap are left
    ''' out, and rows whose strings cannot be read or parsed are skipped silently.
    ''' </summary>
    Public ReadOnly Property TempsCorrec() As Integer
        Get
            Dim VlDateM As String, VlJoursCorr As Integer, VlNbNotesCorr As Integer = 0
            If VmJoursCorr = 0 Then
                'Correcteur moyen
                'Lecture des dates
                VgDBCommand.CommandText = "Select [Date], DateR From Notes Where Notes.RefId = " & VmId
                VgDBReader = VgDBCommand.ExecuteReader
                With VgDBReader
                    Do While .Read = True
                        Try
                            VlDateM = .GetString(0)
                            ' With the DemiMois setting on, a date beginning with "00" has those
                            ' two characters replaced by "15" before parsing.
                            If frmOptions.VgSettings.DemiMois = True AndAlso VlDateM.StartsWith("00") Then VlDateM = "15" & VlDateM.Substring(2)
                            VlJoursCorr = DateDiff(DateInterval.Day, DateFromStr(VlDateM), DateFromStr(.GetString(1)))
                            If VlJoursCorr <> 0 Then VmJoursCorr += VlJoursCorr : VlNbNotesCorr += 1
                        Catch
                        End Try
                    Loop
                    .Close()
                End With
                ' Gaps of 3, 0 and 5 give VmJoursCorr 8 and VmNEpreuves 2; if no nonzero gap is
                ' found, -1 is cached so the query is not repeated.
                If VlNbNotesCorr <> 0 Then VmNEpreuves = VlNbNotesCorr Else VmJoursCorr = -1
            End If
            TempsCorrec = VmJoursCorr
        End Get
    End Property

    Public ReadOnly Property NEpreuves() As Integer
        Get
            NEpreuves = VmNEpreuves
        End Get
    End Property

    Public ReadOnly Property NEpreuvesTot() As Integer
        Get
            NEpreuvesTot = VmNotes.Count
        End Get
    End Property

    ''' <summary>
    ''' Caches the count of notes whose Copie flag is set (a count, not a ratio) and sets
    ''' VmNEpreuves to the total number of notes.
    ''' </summary>
    Public ReadOnly Property TauxRendues() As Single
        Get
            Dim VlNTot As Integer = 0, VlNNotesOk As Integer = 0
            If VmTauxRendues = -1 Then
                'On lit les notes
                VgDBCommand.CommandText = "Select Copie From Notes Where Notes.RefId = " & VmId
                VgDBReader = VgDBCommand.ExecuteReader
                With VgDBReader
                    Do While .Read = True
                        VlNTot += 1
                        If .GetBoolean(0) Then VlNNotesOk += 1
                    Loop
                    .Close()
                End With
                ' The integer test is true for any nonzero count; with no rows the field stays -1
                ' and the query runs again on the next read.
                If VlNTot Then VmTauxRendues = VlNNotesOk : VmNEpreuves = VlNTot
            End If
            TauxRendues = VmTauxRendues
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            If VmName Is Nothing Then
                'On va chercher le nom
                VgDBCommand.CommandText = "Select Label From Matieres Where Id = " & VmId
                VmName = CStr(VgDBCommand.ExecuteScalar)
            End If
            Name = VmName
        End Get
    End Property

    Public ReadOnly Property Coeff() As Single
        Get
            If VmCoeff = -1 Then
                'On va chercher le coeff
                VgDBCommand.CommandText = "Select Coeff From Matieres Where Id = " & VmId
                VmCoeff = CSng(VgDBCommand.ExecuteScalar)
            End If
            Coeff = VmCoeff
        End Get
    End Property

    Public ReadOnly Property CodeMat() As String
        Get
            If VmCodeMat = "" Then
                'On va cherche le code de la mat
                VgDBCommand.CommandText = "Select Code From Matieres Where Id = " & VmId
                VmCodeMat = CStr(VgDBCommand.ExecuteScalar)
            End If
            CodeMat = VmCodeMat
        End Get
    End Property

    Public ReadOnly Property TypeMat() As EgMatTypes
        Get
            If VmType = EgMatTypes.Undefined Then
                'On va chercher le type
                VgDBCommand.CommandText = "Select Type From Matieres Where Id = " & VmId
                ' The stored integer is converted to EgMatTypes; if it equals Undefined, the
                ' lookup repeats on every read.
                VmType = CInt(VgDBCommand.ExecuteScalar)
            End If
            TypeMat = VmType
        End Get
    End Property

    ''' <summary>
    ''' Returns the live list, so changes made through it alter later averages.
    ''' </summary>
    Public ReadOnly Property Notes() As ArrayList
        Get
            Notes = VmNotes
        End Get
    End Property

    ''' <summary>
    ''' Plain stored value; nothing in this class computes it.
    ''' </summary>
    Public Property Apport() As Single
        Get
            Apport = VmApport
        End Get

        Set(ByVal Value As Single)
            VmApport = Value
        End Set
    End Property

End Class

''' <summary>
''' One grade with its weight and a rounding flag, as read by GetNotesFromDB.
''' </summary>
Public Class clsNote
    Private VmValue As Single, VmCoeff As Single, VmArrondi As Boolean

    Public Sub New(ByVal VpValue As Single, ByVal VpCoeff As Single, ByVal VpArrondi As Boolean)
        VmValue = VpValue : VmCoeff = VpCoeff : VmArrondi = VpArrondi
    End Sub

    Public Property Value() As Single
        Get
            Value = VmValue
        End Get

        Set(ByVal Value As Single)
            VmValue = Value
        End Set
    End Property

    Public Property Coeff() As Single
        Get
            Coeff = VmCoeff
        End Get

        Set(ByVal Value As Single)
            VmCoeff = Value
        End Set
    End Property

    Public Property Arrondi() As Boolean
        Get
            Arrondi = VmArrondi
        End Get

        Set(ByVal Value As Boolean)
            VmArrondi = Value
        End Set
    End Property
End Class
