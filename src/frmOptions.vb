''' <summary>
''' Edits, saves and restores the application settings held in one shared clsSettings instance.
''' LoadSettings is shared, so it can run without a form; it reads each public property of
''' clsSettings from the Properties section of the INI file beside the executable. The form's
''' property grid edits that same instance in place. Closing through the bar writes every property
''' back. Both directions find the properties by reflection, so a new public property on clsSettings
''' is saved and loaded with no change here. Pressing the bar and moving the mouse drags the window
''' by keeping a fixed cursor offset.
''' </summary>
Public Class frmOptions
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' One instance shared by every caller; grid edits land here at once, before anything is
	''' written to the INI file.
	''' </summary>
	Public Shared VgSettings As New clsSettings
	''' <summary>
	''' True only between a press and a release on the bar; while it is False, mouse moves do not
	''' reposition the form.
	''' </summary>
	Dim VmFormMove As Boolean = False
	Dim VmMousePos As Point
	''' <summary>
	''' Stays False until the bar is first pressed, so a VisibleChanged raised before any press
	''' neither saves nor closes.
	''' </summary>
	Dim VmCanClose As Boolean = False

	Public Sub New()
		MyBase.New()

		'The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()

	End Sub

	''' <summary>
	''' Writes every property to the INI file first, then setting DialogResult ends the form when it
	''' was opened with ShowDialog.
	''' </summary>
	Private Sub OnClose()
		SaveSettings()
		Me.DialogResult = DialogResult.OK
	End Sub
	
	Private Sub FrmOptionsLoad(ByVal sender As Object, ByVal e As System.EventArgs)
		' Binding the grid to the shared object means edits need no separate apply step.
		Me.propSettings.SelectedObject = VgSettings
	End Sub
	
	Private Shared Sub SaveSettings
		Dim VpType As Type = GetType(clsSettings)
		' GetMembers returns public members only, so the private backing fields are skipped and
		' the property test below keeps the five public properties.
		Dim VpMembers As Reflection.MemberInfo() = VpType.GetMembers()
		Dim VpMember As Reflection.MemberInfo
		For Each VpMember In VpMembers
			If VpMember.MemberType = Reflection.MemberTypes.Property Then
				' Each property is read by name and its value becomes the INI entry under its own
				' name; Boolean values reach the call through implicit conversion to text.
				WritePrivateProfileString("Properties", VpMember.Name, VpType.InvokeMember(VpMember.Name, Reflection.BindingFlags.GetProperty, Nothing, VgSettings, Nothing), Application.StartupPath & CgINIFile)
			End If
		Next
	End Sub
	
	Public Shared Sub LoadSettings()
		Dim VpType As Type = GetType(clsSettings)
		Dim VpMembers As Reflection.MemberInfo() = VpType.GetMembers()
		Dim VpMember As Reflection.MemberInfo
		' Each value read is limited to this capacity; longer stored entries come back truncated.
		Dim VpSb As New System.Text.StringBuilder(512)
		For Each VpMember In VpMembers
			If VpMember.MemberType = Reflection.MemberTypes.Property Then
				GetPrivateProfileString("Properties", VpMember.Name, "", VpSb, VpSb.Capacity, Application.StartupPath & CgINIFile)
				' An empty result, whether from a missing key or from a value saved as empty like
				' the initial SchoolLogo, leaves the property at its current value.
				If VpSb.ToString <> "" Then
					' The stored text goes through Matching before SetProperty assigns it by name
					' on the shared instance.
					VpType.InvokeMember(VpMember.Name, Reflection.BindingFlags.SetProperty, Nothing, VgSettings, New Object() {Matching(VpSb.ToString)})
				End If
			End If
		Next
	End Sub
	
	Private Sub CbarOptionsMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		' The move starts from the cursor offset inside the form. A press on the bar also arms its
		' close box: the bar hides when it is clicked, and VisibleChanged then closes the form.
		VmFormMove = True
		' With the form at (100,50) and the cursor at (130,60), the stored offset is (30,10).
		VmMousePos = New Point(MousePosition.X - Me.Location.X, MousePosition.Y - Me.Location.Y)
		VmCanClose = True
	End Sub

	Private Sub CbarOptionsMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		If VmFormMove Then
			' Subtracting the offset keeps the same point of the form under the cursor: the cursor
			' at (200,90) puts the form at (170,80).
			Me.Location = New Point(MousePosition.X - VmMousePos.X, MousePosition.Y - VmMousePos.Y)
		End If
	End Sub

	Private Sub CbarOptionsMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		VmFormMove = False
	End Sub
	
	Private Sub CbarOptionsVisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		If VmCanClose Then
			OnClose()
		End If
	End Sub
End Class

''' <summary>
''' Its public properties are the full set of persisted settings. Their names become INI keys, and
''' Category and Description label them in the grid. The field initialisers are the values used
''' until LoadSettings finds a non-empty stored entry.
''' </summary>
Public Class clsSettings
	Private VmFixDate As Boolean = True
	Private VmIgnoreVide As Boolean = True
	Private VmSchoolLogo As String = ""
	Private VmMonNom As String = "NOM Prénom"
	Private VmSchool As String = "Ecole"

	<System.ComponentModel.Category("Statistiques"), _
	System.ComponentModel.Description("Considère le milieu du mois pour une date saisie sans le jour")> _
	Public Property DemiMois() As Boolean
		Get
			Return VmFixDate
		End Get
		Set(ByVal Value As Boolean)
			VmFixDate = Value
		End Set
	End Property
	
	<System.ComponentModel.Category("Statistiques"), _
	System.ComponentModel.Description("Ignorer les matières qui ne contiennent pas de note lors de la demande des statistiques")> _
	Public Property IgnoreVide() As Boolean
		Get
			Return VmIgnoreVide
		End Get
		Set(ByVal Value As Boolean)
			VmIgnoreVide = Value
		End Set
	End Property

	''' <summary>
	''' FileNameEditor gives the grid a file-picking dialog for this value, which is still stored as
	''' plain text.
	''' </summary>
	<System.ComponentModel.Description("Fichier image logo de l'école à intégrer au bulletin généré"), _
	System.ComponentModel.Category("Bulletin Excel"), _
	System.ComponentModel.Editor(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property SchoolLogo() As String
		Get
			Return VmSchoolLogo
		End Get
		Set(ByVal Value As String)
			VmSchoolLogo = Value
		End Set
	End Property

	<System.ComponentModel.Description("Nom de l'élève"), _
	System.ComponentModel.Category("Bulletin Excel")> _
	Public Property MonNom() As String
		Get
			Return VmMonNom
		End Get
		Set(ByVal Value As String)
			VmMonNom = Value
		End Set
	End Property

	<System.ComponentModel.Description("Nom de l'établissement scolaire"), _
	System.ComponentModel.Category("Bulletin Excel")> _
	Public Property School() As String
		Get
			Return VmSchool
		End Get
		Set(ByVal Value As String)
			VmSchool = Value
		End Set
	End Property
End Class
