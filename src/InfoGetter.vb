Imports System.Windows.Forms

Public Class InfoGetter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' XmlSerializer writes and reads these public fields.
    ''' </summary>
    Structure SettingsHolder
        Public Username As String
        Public BetaKey As String
        Public InterpolationMode As SimpleSky.InterpolationModes
        Public SkyRoundness As Single
        Public Stacks As Integer
        Public Slices As Integer
        Public Fullscreen As Boolean
        Public Fsaa As Boolean
    End Structure

    'holds settings from previous startup
    Private mSettings As SettingsHolder

    ''' <summary>
    ''' GetTempPath returns a path ending in a separator, so plain concatenation gives a valid file
    ''' path.
    ''' </summary>
    Private TempFilePath As String = System.IO.Path.GetTempPath() & "SkyGradientInfo.dat"

    Public Sub New()
        'required for ms designer
        Me.InitializeComponent()

        'load settings from temp file
        Me.mSettings = New SettingsHolder
        Me.LoadInfo()

        ' A failed or missing load leaves every field at its default. The controls then keep their
        ' designer values: Hermite, roundness 0.15, 64 stacks and 16 slices.
        If Not Me.mSettings.Equals(New SettingsHolder) Then
            'fill in text boxes
            Me.UsernameText.Text = Me.mSettings.Username
            Me.BetaKeyText.Text = Me.mSettings.BetaKey

            'set interpolation mode buttons
            If Me.mSettings.InterpolationMode = SimpleSky.InterpolationModes.Hermite Then Me.HermiteChoice.Checked = True
            ' If neither mode matches, the designer's Hermite selection stays checked.
            If Me.mSettings.InterpolationMode = SimpleSky.InterpolationModes.Linear Then Me.LinearChoice.Checked = True

            'select the appropriate values
            Me.RoundnessChooser.Value = Me.mSettings.SkyRoundness
            ' NumericUpDown throws if a value falls outside Minimum..Maximum, so a stored Stacks
            ' or Slices must lie within 4..96 and SkyRoundness within 0..1.
            Me.StacksChooser.Value = Me.mSettings.Stacks
            Me.SlicesChooser.Value = Me.mSettings.Slices

            'set fullscreen/fsaa checks
            Me.FullscreenCheck.Checked = Me.mSettings.Fullscreen
            Me.FsaaCheck.Checked = Me.mSettings.Fsaa
        End If
    End Sub

    Public ReadOnly Property Settings() As SettingsHolder
        Get
            Return Me.mSettings
        End Get
    End Property

    ''' <summary>
    ''' mSettings always takes the form's values, so Settings returns what is on screen. They are
    ''' saved to the temp file only when SaveCheck is checked.
    ''' </summary>
    Private Sub ProceedButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProceedButton.Click
        Me.mSettings.Username = Me.UsernameText.Text
        Me.mSettings.BetaKey = Me.BetaKeyText.Text

        'get the choice of interpolation
        If Me.HermiteChoice.Checked = True Then
            Me.mSettings.InterpolationMode = SimpleSky.InterpolationModes.Hermite
        Else
            Me.mSettings.InterpolationMode = SimpleSky.InterpolationModes.Linear
        End If

        'set the other values
        Me.mSettings.SkyRoundness = Me.RoundnessChooser.Value
        Me.mSettings.Stacks = Me.StacksChooser.Value
        Me.mSettings.Slices = Me.SlicesChooser.Value
        Me.mSettings.Fullscreen = Me.FullscreenCheck.Checked
        Me.mSettings.Fsaa = Me.FsaaCheck.Checked

        'save info if needed
        If Me.SaveCheck.Checked = True Then
            Me.SaveInfo()
        End If
    End Sub

    'load settings from file
    Private Sub LoadInfo()
        If System.IO.File.Exists(TempFilePath) Then
            'create the filestream
            Dim fs As System.IO.FileStream
            fs = New System.IO.FileStream(TempFilePath, IO.FileMode.Open)

            Try
                'create and use the serializer
                Dim x As System.Xml.Serialization.XmlSerializer = _
                            New System.Xml.Serialization.XmlSerializer(GetType(SettingsHolder))
                ' If Deserialize throws, this assignment never happens and mSettings keeps its
                ' default value.
                Me.mSettings = x.Deserialize(fs)

            Catch ex As Exception
                'messes up...
                MessageBox.Show("Error during file loading (""" & ex.Message & """). Settings will not be loaded.")
            End Try

            'clean up
            fs.Close()
            fs = Nothing
        End If
    End Sub

    'save settings to file
    Private Sub SaveInfo()
        'create the filestream
        Dim fs As System.IO.FileStream
        ' FileMode.Create truncates an existing file, so each save fully replaces the previous
        ' settings.
        fs = New System.IO.FileStream(TempFilePath, IO.FileMode.Create)

        Try
            'create and use the serializer
            Dim x As System.Xml.Serialization.XmlSerializer = _
                        New System.Xml.Serialization.XmlSerializer(GetType(SettingsHolder))
            x.Serialize(fs, Me.mSettings)

        Catch ex As Exception
            'messes up...
            MessageBox.Show("Error during file saving (""" & ex.Message & """). Settings will not be saved.")
        End Try

        'clean up
        fs.Close()
        fs = Nothing
    End Sub
End Class
