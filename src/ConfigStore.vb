' Holds the user's timer preferences with their defaults and saves them to, and loads them from, a
' binary file under the local application data folder. Config owns the one live Settings instance.
' Save writes it to a temporary file, then moves the current file to the backup name and the
' temporary file to the current name. Load reads the current file, first writing defaults if no
' file exists, and falls back to a fresh Settings if reading fails. Clone gives callers an
' independent copy through a serialize-and-deserialize round trip.
Imports System
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows

<Serializable>
Public Class Settings
    Implements ICloneable

    Public StopAtZero As Boolean = True
    Public LastUsedDisplay As Integer = -1
    Public TimeRemainingStringFormat As Integer = 2
    Public AmberTime As New TimeSpan(0, 3, 0)
    Public RedTime As New TimeSpan(0, 1, 0)
    Public Duration As New TimeSpan(0, 10, 0)
    Public ShowProgressBar As Boolean = True
    Public CountdownIsWhite As Boolean = False
    Public DisplayWindowBrightness As Double = 1.0
    Public ShowClockWithTimer As Boolean = True
    Public ClockMode As Boolean = False
    Public SoundEnable As Boolean = False
    Public ShowHours As Boolean = True

    Public Preset1 As New TimeSpan(0, 5, 0)
    Public Preset2 As New TimeSpan(0, 10, 0)
    Public Preset3 As New TimeSpan(0, 15, 0)
    Public Preset4 As New TimeSpan(0, 20, 0)
    Public Preset5 As New TimeSpan(0, 25, 0)
    Public Preset6 As New TimeSpan(0, 30, 0)
    Public Preset7 As New TimeSpan(0, 35, 0)
    Public Preset8 As New TimeSpan(0, 40, 0)
    Public Preset9 As New TimeSpan(0, 45, 0)

    Public MainWindowWidth As Integer = 975
    Public MainWindowHeight As Integer = 518
    Public MainWindowLeft As Integer = 100
    Public MainWindowTop As Integer = 100

    Public Sounds As New List(Of Sound)
    Public SoundsEnabled As Boolean = False

    Public WebPort As Integer = 8181
    ''' <summary>
    ''' Each new Settings gets a fresh identifier, so a default object never shares its guid with
    ''' another.
    ''' </summary>
    Public guid As String = System.Guid.NewGuid.ToString
    Public udpId As Integer = 0

    Public CheckForUpdate As Boolean = True
    Public LatestVersion_Major As Integer
    Public LatestVersion_Minor As Integer
    Public LatestVersion_Build As Integer
    Public LatestVersion_Revision As Integer
    Public LoadAtStartup As Boolean = False

    Public DisplayBackgroundColor As String = "#000000"
    Public DisplayBackgroundTransparent As Boolean = False
    Public DisplayHide As Boolean = False

    ''' <summary>
    ''' Serializes this object into memory, rewinds to the start and deserializes, so the result is
    ''' a new object graph that shares no references with this one, the Sounds list included.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim memstream As New MemoryStream
        Dim BinaryFmtr As New BinaryFormatter
        BinaryFmtr.Serialize(memstream, Me)
        memstream.Seek(0, SeekOrigin.Begin)
        Return DirectCast(BinaryFmtr.Deserialize(memstream), Settings)
    End Function
End Class

Public Class Config

    ''' <summary>
    ''' Instance field initializers run in declaration order, so this must stay above the file names
    ''' built from it. Version is a constant, so it is usable there even though it is declared
    ''' later.
    ''' </summary>
    Public ReadOnly SettingsPath As String =
        Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\CountdownTimer"

    ''' <summary>
    ''' With Version 1 this gives "...\CountdownTimer\CurrentSettings1.dat". Changing Version points
    ''' at new files and leaves the old ones unread.
    ''' </summary>
    Public ReadOnly CurrentSettingsFilename As String =
        SettingsPath & "\CurrentSettings" & Version & ".dat"
    Public ReadOnly OldSettingsFilename As String =
        SettingsPath & "\OldSettings" & Version & ".dat"
    Public ReadOnly TempSettingsFilename As String =
        SettingsPath & "\CurrentSettings" & Version & ".tmp"

    Public Const Version As Integer = 1
    Public Settings As Settings

    Public Sub New()
        Settings = New Settings
    End Sub

    Public Sub Save()

        'make sure directories exist
        If Not Directory.Exists(SettingsPath) Then Directory.CreateDirectory(SettingsPath)

        'binary serialize the settings class
        Dim bfmt As New BinaryFormatter
        ' The outer handler covers failures to create or serialize into the temporary file. In
        ' that case the current and backup files are left untouched.
        Try
            Using fs As FileStream =
                File.Open(TempSettingsFilename, FileMode.Create, FileAccess.Write)
                bfmt.Serialize(fs, Settings)
            End Using

            'retain a backup copy of the last good settings saved
            If File.Exists(TempSettingsFilename) Then
                ' Rotation happens only when the temporary file has content, so an empty write
                ' never replaces the current settings.
                If New IO.FileInfo(TempSettingsFilename).Length > 0 Then
                    Try
                        ' The backup is deleted first because File.Move fails when the destination
                        ' already exists. The current file then becomes the backup before the new
                        ' file takes its name.
                        If File.Exists(OldSettingsFilename) Then File.Delete(OldSettingsFilename)
                        If File.Exists(CurrentSettingsFilename) Then File.Move(CurrentSettingsFilename, OldSettingsFilename)
                        File.Move(TempSettingsFilename, CurrentSettingsFilename)
                    Catch ex As Exception
                        MessageBox.Show("Could not save settings file: " & CurrentSettingsFilename, "Countdown Timer 2.0")
                    End Try

                End If
            End If

        Catch
            MessageBox.Show("Could not save settings file: " & CurrentSettingsFilename, "Countdown Timer 2.0")
        End Try

    End Sub

    Public Sub Load()

        'check a settings file exists, if not create one
        If Not File.Exists(CurrentSettingsFilename) Then
            ' If this save fails, the file is still missing, the open below throws, and the
            ' handler falls back to defaults.
            LoadDefaults()
        End If

        'binary deserialize the settings class
        Dim bfmt As New BinaryFormatter
        Try
            Using fs As FileStream =
                New FileStream(CurrentSettingsFilename, FileMode.Open, FileAccess.Read)
                Settings = DirectCast(bfmt.Deserialize(fs), Settings)
            End Using
        Catch ex As Exception
            MessageBox.Show("Could not load settings file: " & CurrentSettingsFilename & vbCrLf &
                            "Default settings used", "Countdown Timer 2.0")
            Settings = New Settings
        End Try

        'Workaround for older versions of config file that dont have a guid 
        If Settings.guid = "" Then Settings.guid = System.Guid.NewGuid.ToString

    End Sub

    Public Sub LoadDefaults()
        Settings = New Settings
        ' Defaults are written to disk at once, so the next Load finds a file.
        Save()
    End Sub

End Class
