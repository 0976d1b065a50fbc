' Downloads map tiles for a rectangle given in projected metres, where x and y run from minus to
' plus half the earth's circumference, across a range of zoom levels, and stores them as
' level\row\column files under a destination folder. CbUrl_SelectedIndexChanged fills UrlBase,
' FileExt and HighDpi from the chosen Urls.txt line, and Machs reads them when a run starts. Machs
' computes each level's tile range and hands each missing tile to DownloadOneTile, which shares
' Erdumfang, Zielverzeichnis, Counter and Labeltext with it. File number 2 is the log, 1 a world
' file and 3 Urls.txt. Settings round-trip through .conf files, and a config path on the command
' line runs one logged download and closes the form.
Option Strict Off
Option Explicit On

Imports System.Net
Imports System.IO
Friend Class Form1
    Inherits System.Windows.Forms.Form

    ' Flag zur Abbruchsteuerung
    Dim Abbruch As Boolean
    ''' <summary>
    ''' Set from the third field of the selected URL line; when True, the world files get half the
    ''' pixel size for the same tile extent.
    ''' </summary>
    Dim HighDpi As Boolean = False
    ''' <summary>
    ''' Prefix to which level, row and column are appended with "/" only, so it must already end in
    ''' a separator.
    ''' </summary>
    Dim UrlBase As String = ""
    Dim Erdradius As Double
    ''' <summary>
    ''' Full circumference, 2 * pi * 6378137 = 40075016.69 m; half of it shifts coordinates so that
    ''' row and column 0 start at the north-west corner of the grid.
    ''' </summary>
    Dim Erdumfang As Double
    ''' <summary>
    ''' Status text written either by Machs (tile already present) or by DownloadOneTile, and shown
    ''' by Machs after each tile.
    ''' </summary>
    Dim Labeltext As String
    ''' <summary>
    ''' Includes the leading dot and is used both in the URL and in the local file name.
    ''' </summary>
    Dim FileExt As String
    ''' <summary>
    ''' Set by Machs without a trailing backslash before any tile is fetched; DownloadOneTile builds
    ''' every path from it.
    ''' </summary>
    Dim Zielverzeichnis As String
    ''' <summary>
    ''' Counts every tile visited in a run, skipped ones included, for the label and log.
    ''' </summary>
    Dim Counter As Long

    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
    ''' <summary>
    ''' ANSI entry point; on success it writes the local cache path into the szFileName buffer of
    ''' dwBufLength characters and returns 0.
    ''' </summary>
    Private Declare Function URLDownloadToCacheFile Lib "urlmon" Alias "URLDownloadToCacheFileA" (ByVal lpUnkcaller As Integer, ByVal szURL As String, ByVal szFileName As String, ByVal dwBufLength As Integer, ByVal dwReserved As Integer, ByVal IBindStatusCallback As Integer) As Integer

    Private Sub ButtDo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtDo.Click
        ' Log is False, so only the CheckLog box decides whether a log file is written.
        Machs(False)
    End Sub

    ''' <summary>
    ''' Log True forces logging, as the command-line run does. Non-numeric text in the bound or
    ''' level boxes makes CInt throw before any control is locked or the log is opened.
    ''' </summary>
    Private Sub Machs(ByVal Log As Boolean)
        ' Main loop: lädt alle tiles aus der tilecache herunter,
        ' welche sich ganz oder teilweise im gewünschten Kartenausschnitt
        ' befinden, und auf dem Ziellaufwerk noch nicht vorhanden sind.
        ' In den relevanten Ebenen von min bis max

        ' Schleifenzähler, Extremwerte für Ebene, Zeile, Spalte
        Dim Ebene As Integer
        Dim Zeilenzaehler As Integer
        Dim ZeilenMin As Integer
        Dim ZeilenMax As Integer
        Dim Spaltenzaehler As Integer
        Dim SpaltenMin As Integer
        Dim SpaltenMax As Integer

        ' Metres per pixel at level 19, since 524288 = 2^19: 40075016.69 / 256 / 524288 = 0.2986
        ' m.
        Dim Faktor As Double

        ' A failure here is ignored; the Exists check below is what decides whether the run may go
        ' on.
        Try
            ' Anlegen des Zielverzeichnisses
            System.IO.Directory.CreateDirectory(TbDestFolder.Text)
        Catch e As Exception

        End Try
        If Not System.IO.Directory.Exists(TbDestFolder.Text) Then
            MsgBox("Fehler beim Erstellen/ Prüfen des Ausgabepfads!", MsgBoxStyle.Critical, "Fehler")
            Exit Sub
        End If

        ' Bounds are whole metres in the same projected system; CInt rounds any fractional text.
        Dim XMin As Integer = CInt(TbWest.Text)
        Dim XMax As Integer = CInt(TbOst.Text)
        Dim YMin As Integer = CInt(TbSued.Text)
        Dim YMax As Integer = CInt(TbNord.Text)
        Dim LevelMin As Integer = CInt(TbMinLevel.Text)
        Dim LevelMax As Integer = CInt(TbMaxLevel.Text)

        ' Output mode truncates an existing log. The file name comes from the CheckLog dialog or,
        ' in a command-line run, from Form1_Load.
        If CheckLog.Checked Or Log Then
            FileOpen(2, SaveFileDialog1.FileName, OpenMode.Output)
        End If

        ' This disables ButtStop too, so it is re-enabled a few lines below.
        AlleControlsSperren()
        ButtClose.Visible = False
        ButtStop.Visible = True
        Counter = 0
        ButtDo.Enabled = False
        ButtStop.Enabled = True
        ' Cleared so that a stop from an earlier run does not end this one at its first tile.
        Abbruch = False

        Erdradius = 6378137
        Erdumfang = 2 * Erdradius * System.Math.PI
        Zielverzeichnis = TbDestFolder.Text

        ' Korrektur Backslashes
        Zielverzeichnis = Replace(Zielverzeichnis, "/", "\")
        ' Ende Korrektur Backslashes
        If Microsoft.VisualBasic.Right(Zielverzeichnis, 1) = "\" Then
            ' Paths are later joined with "\", so a trailing backslash would double it.
            Zielverzeichnis = Microsoft.VisualBasic.Left(Zielverzeichnis, Len(Zielverzeichnis) - 1) ' letzten Backslash entfernen
        End If
        TbDestFolder.Text = Zielverzeichnis

        ' Grundfaktor
        Faktor = Erdumfang / 256 / 524288
        ' DownloadOneTile renames .jpeg tiles to .jpg when asked, so a tile already on disk is
        ' looked for under that name.
        Dim TileExt As String = FileExt
        If FileExt = ".jpeg" And CheckSaveJpegAsJpg.Checked Then TileExt = ".jpg"

        ' Both ends inclusive; if LevelMin is above LevelMax no tile is visited and the run still
        ' reports completion.
        For Ebene = LevelMin To LevelMax

            ' ZeilenMin/ZeilenMax are tile row indices taken from the Y bounds, and SpaltenMin/SpaltenMax
            ' are column indices taken from the X bounds. Rows count from the north edge, so the north bound
            ' gives the smallest row. Dividing by 256 * Faktor * 2^(19 - Ebene) is the same as
            ' dividing by the tile width Erdumfang / 2^Ebene. Subtracting 1/2 before CInt picks
            ' the tile that contains the bound, except for a value landing exactly on a tile edge.
            ' Example at level 10: the tile width is 39135.76 m. West 1060000 gives (20037508.34 +
            ' 1060000) / 39135.76 = 539.09, so column 539. East 1150000 gives 541.38, so column
            ' 541.
            ZeilenMax = CInt((Erdumfang / 2 - YMin) / 256 / Faktor / (2 ^ (19 - Ebene)) - 1 / 2)
            ZeilenMin = CInt((Erdumfang / 2 - YMax) / 256 / Faktor / (2 ^ (19 - Ebene)) - 1 / 2)
            SpaltenMin = CInt((Erdumfang / 2 + XMin) / 256 / Faktor / (2 ^ (19 - Ebene)) - 1 / 2)
            SpaltenMax = CInt((Erdumfang / 2 + XMax) / 256 / Faktor / (2 ^ (19 - Ebene)) - 1 / 2)

            ' Rows run from north to south; a south bound above the north bound leaves ZeilenMin
            ' above ZeilenMax and skips the level.
            For Zeilenzaehler = ZeilenMin To ZeilenMax

                ' Creates the level\row folder; the error raised when it already exists is
                ' swallowed along with any other.
                Try
                    ' Anlegen der Verzeichnisse
                    ' Ebene
                    MkDir(Zielverzeichnis + "\" + Ebene.ToString + "\" + Zeilenzaehler.ToString + "\")
                Catch e As Exception

                End Try
                For Spaltenzaehler = SpaltenMin To SpaltenMax

                    Dim URLString As String
                    ' Incremented before the abort test, so a stopped run counts one tile it never
                    ' handled.
                    Counter = Counter + 1
                    ' Checked once per tile; it closes the log, restores the controls and leaves
                    ' Machs, so the completion steps at the end are not run.
                    If Abbruch Then
                        AlleControlsFreigeben()
                        ButtClose.Visible = True
                        ButtStop.Visible = False
                        ButtStop.Enabled = False
                        LabelAusgabe.Text = "Kopiervorgang abgebrochen!"
                        If CheckLog.Checked Or Log Then
                            PrintLine(2, "Kopiervorgang abgebrochen")
                            FileClose(2)
                        End If
                        Exit Sub
                    End If

                    ' Row comes before column: level 10, row 356, column 539 gives UrlBase +
                    ' "10/356/539" + FileExt.
                    URLString = UrlBase + Ebene.ToString + "/" + Zeilenzaehler.ToString + "/" + Spaltenzaehler.ToString + FileExt
                    ' The local name uses TileExt, so a tile saved as .jpg counts as present even
                    ' though the URL ends in .jpeg.
                    If Not System.IO.File.Exists(Zielverzeichnis + "\" + Ebene.ToString + "\" + Zeilenzaehler.ToString + "\" + Spaltenzaehler.ToString + TileExt) Then
                        ' wenn es die Datei noch nicht gibt
                        DownloadOneTile(URLString, Ebene, Zeilenzaehler, Spaltenzaehler, Log)

                    Else
                        ' wenn es die Datei schon gibt
                        If CheckRebuildTileCache.Checked Then
                            ' wenn die Datei schon da war und trotzdem herunterkopiert werden soll
                            ' zunächst die alte löschen
                            System.IO.File.Delete(Zielverzeichnis + "\" + Ebene.ToString + "\" + Zeilenzaehler.ToString + "\" + Spaltenzaehler.ToString + TileExt)
                            ' The old file was deleted first, so DownloadOneTile's existence test
                            ' reflects only this download.
                            DownloadOneTile(URLString, Ebene, Zeilenzaehler, Spaltenzaehler, Log)

                        Else
                            ' wenn die Datei schon da ist, und nicht während dem gleichen Aufruf
                            ' noch einmal heruntergeladen werden soll
                            Labeltext = "Kachel " + Counter.ToString + " (" + Convert.ToInt64((Spaltenzaehler * 256 * Erdumfang / 256 / (2 ^ Ebene)) - Erdumfang / 2).ToString + "/" + Convert.ToInt64((-Zeilenzaehler * 256 * Erdumfang / 256 / (2 ^ Ebene)) + Erdumfang / 2).ToString + ") ..." + Microsoft.VisualBasic.Right(URLString, 40) + " schon vorhanden"

                            If CheckLog.Checked Or Log Then

                                ' Log fields, separated by "; ": counter right-aligned in 10
                                ' characters, time, URL, local path and status.
                                PrintLine(2, String.Format("{0,10}", Counter) + "; " + Now.ToString + "; " + UrlBase + Ebene.ToString + "/" + Zeilenzaehler.ToString + "/" + Spaltenzaehler.ToString + FileExt + "; " + Zielverzeichnis + "\" + Ebene.ToString + "\" + Zeilenzaehler.ToString + "\" + Spaltenzaehler.ToString + FileExt + "; schon vorhanden")

                            End If

                        End If

                    End If
                    ' Labeltext was set either in the branch above or inside DownloadOneTile.
                    LabelAusgabe.Text = Labeltext
                    LabelAusgabe.Refresh()
                    ' The loop runs on the UI thread. DoEvents is what lets a click on ButtStop
                    ' run and set Abbruch, so without it the run could not be stopped.
                    System.Windows.Forms.Application.DoEvents()

                Next Spaltenzaehler
            Next Zeilenzaehler

        Next Ebene

        ' Reached only when every level finished without a stop.
        LabelAusgabe.Text = "Kopiervorgang abgeschlossen."
        AlleControlsFreigeben()
        ButtClose.Visible = True
        ButtStop.Visible = False
        ButtStop.Enabled = False

        FileClose(2)
    End Sub
    Private Sub ButtStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtStop.Click
        ' Takes effect at the next tile, when Machs reaches its Abbruch test after DoEvents lets
        ' this handler run.
        Abbruch = True
    End Sub

    ''' <summary>
    ''' Returns the local cache path of the fetched URL, or "" on failure. The API writes a
    ''' terminated string into the space-filled buffer; RTrim strips the padding, so the terminator
    ''' stays as the last character and DownloadOneTile removes it.
    ''' </summary>
    Public Function DownloadFile(ByRef URL As String) As String
        Dim lpBuff As String = Space(300) ' Speicherreservierung von ca. 300 Bytes.

        'Prüfen, ob URLDownloadToCacheFile erfolgreich war.
        If URLDownloadToCacheFile(0, URL, lpBuff, Len(lpBuff), 0, 0) = 0 Then 'Erfolg
            DownloadFile = RTrim(lpBuff)
        Else 'Fehler
            DownloadFile = ""
        End If
    End Function

    '    URLDownloadToCacheFile kopiert den Inhalt einer Datei aus dem Internet in den Cacheverzeichnis des IE.

    Protected Sub DownloadOneTile(ByVal UrlString As String, ByVal Ebene As Integer, ByVal Zeilenzaehler As Integer, ByVal Spaltenzaehler As Integer, ByVal Log As Boolean)
        ' This is metres per pixel at this level, and one tile spans 256 times it. At level 10 it
        ' is 40075016.69 / 256 / 1024 = 152.87 m.
        Dim pixelsize_in_m As Double = Erdumfang / 256 / (2 ^ Ebene)

        ' Wenn es die Datei noch nicht gibt
        Dim hr As WebRequest
        Dim hs As WebResponse
        ' A plain request with the default credentials on its proxy is sent and its response
        ' closed unread; any failure is ignored, and the file itself comes from DownloadFile
        ' below.
        Try
            hr = WebRequest.Create(UrlString + "?a=1")
            hr.Proxy.Credentials = CredentialCache.DefaultCredentials
            hs = hr.GetResponse
            hs.Close()
        Catch e As Exception
        End Try

        Dim Ergebnis As String
        ' The same "?a=1" URL as the request above.
        Ergebnis = DownloadFile(UrlString + "?a=1")
        ' On an empty result nothing is copied, and the existence test below reports the tile as
        ' not found.
        If Ergebnis <> "" Then
            ' Drops the terminating character left by DownloadFile.
            Ergebnis = Microsoft.VisualBasic.Left(Ergebnis, Microsoft.VisualBasic.Len(Ergebnis) - 1)
            ' Not inside a Try, so a copy error goes up to Machs.
            FileCopy(Ergebnis, Zielverzeichnis + "\" + Ebene.ToString + "\" + Zeilenzaehler.ToString + "\" + Spaltenzaehler.ToString + FileExt)
            ' Only the cache copy is removed; the tile in the target folder is kept.
            Try
                ' gesonderter Try - Block, falls wer anders die temporäre Datei löschen möchte
                Kill(Ergebnis)
            Catch e As Exception
            End Try
        End If

        ' Success is judged by the target file being present, not by the download result.
        If System.IO.File.Exists(Zielverzeichnis + "\" + Ebene.ToString + "\" + Zeilenzaehler.ToString + "\" + Spaltenzaehler.ToString + FileExt) Then

            ' The coordinates are the tile's north-west corner; at level 10, column 539 gives 539
            ' * 39135.76 - 20037508.34 = 1056665.
            Labeltext = "Kachel " + Counter.ToString + " (" + Convert.ToInt64((Spaltenzaehler * 256 * pixelsize_in_m) - Erdumfang / 2).ToString + "/" + Convert.ToInt64((-Zeilenzaehler * 256 * pixelsize_in_m) + Erdumfang / 2).ToString + ") ..." + Microsoft.VisualBasic.Right(UrlString, 40) + " heruntergeladen"

            ' After this, Machs looks for the .jpg name, so the tile counts as present on later
            ' runs.
            If FileExt = ".jpeg" And CheckSaveJpegAsJpg.Checked Then
                Rename(Zielverzeichnis + "\" + Ebene.ToString + "\" + Zeilenzaehler.ToString + "\" + Spaltenzaehler.ToString + ".jpeg", Zielverzeichnis + "\" + Ebene.ToString + "\" + Zeilenzaehler.ToString + "\" + Spaltenzaehler.ToString + ".jpg")
            End If

            ' Worldfiles erzeugen
            If CheckCreateWorldFiles.Checked Then
                ' Only FileExt ".jpeg" gets .jgw, even when the image was renamed to .jpg; every
                ' other extension gets .pgw.
                If FileExt = ".jpeg" Then
                    FileOpen(1, Zielverzeichnis + "\" + Ebene.ToString + "\" + Zeilenzaehler.ToString + "\" + Spaltenzaehler.ToString + ".jgw", OpenMode.Output)
                Else
                    FileOpen(1, Zielverzeichnis + "\" + Ebene.ToString + "\" + Zeilenzaehler.ToString + "\" + Spaltenzaehler.ToString + ".pgw", OpenMode.Output)
                End If

                ' Six lines: x pixel size, two zero rotation terms, negative y pixel size, then x
                ' and y of the tile's north-west corner.
                If HighDpi Then
                    ' ToString uses the current culture, which may use a comma decimal separator;
                    ' the replace forces a dot.
                    PrintLine(1, Replace((pixelsize_in_m / 2).ToString, ",", "."))
                    PrintLine(1, "0")
                    PrintLine(1, "0")
                    PrintLine(1, Replace((-pixelsize_in_m / 2).ToString, ",", "."))
                Else
                    PrintLine(1, Replace(pixelsize_in_m.ToString, ",", "."))
                    PrintLine(1, "0")
                    PrintLine(1, "0")
                    PrintLine(1, Replace((-pixelsize_in_m).ToString, ",", "."))
                End If
                PrintLine(1, Replace(((Spaltenzaehler * 256) * pixelsize_in_m - Erdumfang / 2).ToString, ",", "."))
                ' North edge of the row: at level 10, row 356 gives 20037508.34 - 356 * 39135.76 =
                ' 6105178.5.
                PrintLine(1, Replace((-Zeilenzaehler * 256 * pixelsize_in_m + Erdumfang / 2).ToString, ",", "."))
                FileClose(1)
            End If

            If CheckLog.Checked Or Log Then
                PrintLine(2, String.Format("{0,10}", Counter) + "; " + Now.ToString + "; " + UrlString + "; " + Zielverzeichnis + "\" + Ebene.ToString + "\" + Zeilenzaehler.ToString + "\" + Spaltenzaehler.ToString + FileExt + "; heruntergeladen")
            End If
        Else
            ' Same log layout as a download, with status "nicht gefunden".
            If CheckLog.Checked Or Log Then
                PrintLine(2, String.Format("{0,10}", Counter) + "; " + Now.ToString + "; " + UrlString + "; " + Zielverzeichnis + "\" + Ebene.ToString + "\" + Zeilenzaehler.ToString + "\" + Spaltenzaehler.ToString + FileExt + "; nicht gefunden")
            End If
            Labeltext = "Kachel " + Counter.ToString + " (" + Convert.ToInt64((Spaltenzaehler * 256 * pixelsize_in_m) - Erdumfang / 2).ToString + "/" + Convert.ToInt64((-Zeilenzaehler * 256 * pixelsize_in_m) + Erdumfang / 2).ToString + ") ..." + Microsoft.VisualBasic.Right(UrlString, 40) + " nicht gefunden"

        End If

    End Sub

    Private Sub CheckLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckLog.CheckedChanged
        ' Unticking the box asks nothing; the dialog appears only when it is ticked.
        If CheckLog.Checked Then
            ' Abfragen, welche Protokolldatei gewünscht wird
            ' (nur wenn box "Log erstellen" geklickt wird, nicht wenn automatisches Log erstellt wird)

            SaveFileDialog1.Title = "Protokolldatei speichern unter"
            SaveFileDialog1.FileName = "Tilecache-Log.txt" ' Vorschlagsfilename
            SaveFileDialog1.Filter = "Alle Dateien (*.*) |*.*"

            ' Unticking here raises this handler again, but with Checked False it does nothing.
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                ' Was machen, wenn die Dialogbox abgebrochen wird?
                ' Hier - Checkbox abschalten, also aktuelle Operation auf Protokolldatei verzichten
                CheckLog.Checked = False
            End If

        End If
    End Sub

    Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The window title is the assembly title plus major and minor version.
        Me.Text = My.Application.Info.Title + " " + CStr(My.Application.Info.Version.Major) + "." + CStr(My.Application.Info.Version.Minor)
        ' Alle verfügbaren Commandline Parameter abholen
        ' Pfad zum Config FIle

        Dim ConfigFileName As String
        ' The whole argument text is taken as one path.
        ConfigFileName = Command()

        ' Auslesen der Url-Datei und Eintragen in die Combobox

        FileOpen(3, "Urls.txt", OpenMode.Input)
        ' Urls.txt is read from the current working directory, one combo entry per line.
        Do While Not EOF(3)
            CbUrl.Items.Add(LineInput(3))
        Loop
        FileClose(3)
        ' Urls.txt must hold at least one line, since Items(0) is read.
        CbUrl.Text = CbUrl.Items(0)

        ' With no argument the form stays open for interactive use.
        If ConfigFileName = "" Then
            Me.Show()
        Else
            If Trim(ConfigFileName) = "/h" Or Trim(ConfigFileName) = "/H" Or Trim(ConfigFileName) = "/help" Or Trim(ConfigFileName) = "/?" Then
                ' Starthilfe geben
                MsgBox("Anwendung: " + Chr(13) + Chr(10) + "Basemap-Downloader.exe Pfad_zum_Config-File" + Chr(13) + Chr(10) + "z.B.:" + Chr(13) + Chr(10) + "Basemap-Downloader.exe c:\temp\Basemap_HiDPI_Oesterreich.conf")
            Else
                ' Haben wir ein gültiges Configfile
                If Not File.Exists(ConfigFileName) Then
                    MsgBox("Das angegebene Config-File" + Chr(13) + Chr(10) + ConfigFileName + Chr(13) + Chr(10) + "wurde nicht gefunden.", MsgBoxStyle.Critical, "Fehler")
                    Me.Close()
                Else
                    ' SetConfig must run first, because the log path below is built from the
                    ' destination folder it loads.
                    SetConfig(ConfigFileName)
                    SaveFileDialog1.FileName = TbDestFolder.Text + "\TC.log"

                    ' Runs to completion in Load with logging forced, then the form closes.
                    Machs(True)
                End If
            End If
            ' Reached after the help text, a missing config file or a finished batch run.
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Disables each direct child of the form; controls inside a container follow their container's
    ''' state.
    ''' </summary>
    Sub AlleControlsSperren()
        ' Alle Controls, ausser dem STOP-Button disablen.
        '                 So kann man den Prozess nicht neu aufsetzen, ohne das Programm zu beenden.

        On Error Resume Next
        Dim ctrl As Windows.Forms.Control
        For Each ctrl In Me.Controls
            ctrl.Enabled = False
        Next
    End Sub
    ''' <summary>
    ''' Re-enables everything, including ButtStop, which callers then disable again, and
    ''' CheckSaveJpegAsJpg whatever the current FileExt.
    ''' </summary>
    Sub AlleControlsFreigeben()
        On Error Resume Next
        Dim ctrl As Windows.Forms.Control
        For Each ctrl In Me.Controls
            ctrl.Enabled = True
        Next
    End Sub

    Private Sub ButtOpenConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtOpenConfig.Click
        OpenConfigFileDialog.Title = "Konfiguration laden"
        OpenConfigFileDialog.FileName = ""
        OpenConfigFileDialog.Filter = "Downloader-Konfiguration (*.conf) |*.conf"

        ' Cancel leaves all settings as they are.
        If OpenConfigFileDialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then
        Else
            SetConfig(OpenConfigFileDialog.FileName)
        End If
    End Sub
    ''' <summary>
    ''' Reads the [Options] keys that SaveConfig writes; a flag is ticked only when its value equals
    ''' "1", so any other or missing value unticks it.
    ''' </summary>
    Private Sub SetConfig(ByVal ConfigFileName As String)
        ConfigGroupBox.Text = ModuleIni.GetIniString(ConfigFileName, "Options", "Konfig_Name")
        TbNord.Text = ModuleIni.GetIniString(ConfigFileName, "Options", "Nord")
        TbSued.Text = ModuleIni.GetIniString(ConfigFileName, "Options", "Sued")
        TbWest.Text = ModuleIni.GetIniString(ConfigFileName, "Options", "West")
        TbOst.Text = ModuleIni.GetIniString(ConfigFileName, "Options", "Ost")
        TbMinLevel.Text = ModuleIni.GetIniString(ConfigFileName, "Options", "Level_von")
        TbMaxLevel.Text = ModuleIni.GetIniString(ConfigFileName, "Options", "Level_bis")
        TbDestFolder.Text = ModuleIni.GetIniString(ConfigFileName, "Options", "Zielverzeichnis")
        ' Sets CbUrl.Text; UrlBase, FileExt and HighDpi are updated only when the combo's
        ' SelectedIndexChanged handler runs.
        CbUrl.Text = ModuleIni.GetIniString(ConfigFileName, "Options", "Url")
        If ModuleIni.GetIniString(ConfigFileName, "Options", "Tiles_Ueberschreiben") = "1" Then
            CheckRebuildTileCache.Checked = True
        Else
            CheckRebuildTileCache.Checked = False
        End If

        If ModuleIni.GetIniString(ConfigFileName, "Options", "Worldfiles_erzeugen") = "1" Then
            CheckCreateWorldFiles.Checked = True
        Else
            CheckCreateWorldFiles.Checked = False
        End If

        If ModuleIni.GetIniString(ConfigFileName, "Options", "Jpegs_als_Jpgs_speichern") = "1" Then
            CheckSaveJpegAsJpg.Checked = True
        Else
            CheckSaveJpegAsJpg.Checked = False
        End If

    End Sub

    Private Sub ButtSaveConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtSaveConfig.Click
        SaveConfig()
    End Sub
    ''' <summary>
    ''' Writes every value wrapped in double quotes under [Options], with the same keys SetConfig
    ''' reads.
    ''' </summary>
    Private Sub SaveConfig()
        SaveConfigFileDialog.Title = "Konfiguration speichern als"
        SaveConfigFileDialog.FileName = ""
        SaveConfigFileDialog.Filter = "Downloader-Konfiguration (*.conf) |*.conf"

        ' Cancel writes nothing.
        If SaveConfigFileDialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then
        Else
            ' The group box caption becomes the chosen file name and is saved as the config name.
            ConfigGroupBox.Text = System.IO.Path.GetFileName(SaveConfigFileDialog.FileName)
            ModuleIni.SetIniString(SaveConfigFileDialog.FileName, "Options", "Konfig_Name", Chr(34) + ConfigGroupBox.Text + Chr(34))

            ModuleIni.SetIniString(SaveConfigFileDialog.FileName, "Options", "Nord", Chr(34) + TbNord.Text + Chr(34))
            ModuleIni.SetIniString(SaveConfigFileDialog.FileName, "Options", "Sued", Chr(34) + TbSued.Text + Chr(34))
            ModuleIni.SetIniString(SaveConfigFileDialog.FileName, "Options", "West", Chr(34) + TbWest.Text + Chr(34))
            ModuleIni.SetIniString(SaveConfigFileDialog.FileName, "Options", "Ost", Chr(34) + TbOst.Text + Chr(34))
            ModuleIni.SetIniString(SaveConfigFileDialog.FileName, "Options", "Level_von", Chr(34) + TbMinLevel.Text + Chr(34))
            ModuleIni.SetIniString(SaveConfigFileDialog.FileName, "Options", "Level_bis", Chr(34) + TbMaxLevel.Text + Chr(34))
            ModuleIni.SetIniString(SaveConfigFileDialog.FileName, "Options", "Zielverzeichnis", Chr(34) + TbDestFolder.Text + Chr(34))
            ModuleIni.SetIniString(SaveConfigFileDialog.FileName, "Options", "Url", Chr(34) + CbUrl.Text + Chr(34))
            If CheckRebuildTileCache.Checked Then
                ModuleIni.SetIniString(SaveConfigFileDialog.FileName, "Options", "Tiles_Ueberschreiben", Chr(34) + "1" + Chr(34))
            Else
                ModuleIni.SetIniString(SaveConfigFileDialog.FileName, "Options", "Tiles_Ueberschreiben", Chr(34) + "0" + Chr(34))
            End If

            If CheckCreateWorldFiles.Checked Then
                ModuleIni.SetIniString(SaveConfigFileDialog.FileName, "Options", "Worldfiles_erzeugen", Chr(34) + "1" + Chr(34))
            Else
                ModuleIni.SetIniString(SaveConfigFileDialog.FileName, "Options", "Worldfiles_erzeugen", Chr(34) + "0" + Chr(34))
            End If

            If CheckSaveJpegAsJpg.Checked Then
                ModuleIni.SetIniString(SaveConfigFileDialog.FileName, "Options", "Jpegs_als_Jpgs_speichern", Chr(34) + "1" + Chr(34))
            Else
                ModuleIni.SetIniString(SaveConfigFileDialog.FileName, "Options", "Jpegs_als_Jpgs_speichern", Chr(34) + "0" + Chr(34))
            End If

        End If

    End Sub

    Private Sub ButtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtClose.Click
        ' Answering Yes opens the save dialog; cancelling that dialog still closes the form.
        If MessageBox.Show("Willst du die aktuelle Konfiguration vor dem Beenden speichern?", "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            SaveConfig()
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each entry holds three fields split on "; " exactly: "base/; .png; HiDPI" gives UrlBase
    ''' "base/", FileExt ".png" and HighDpi True. An entry with fewer than three fields fails at the
    ''' indexing below.
    ''' </summary>
    Private Sub CbUrl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbUrl.SelectedIndexChanged
        ' Auslesen und Eintragen der UrlBase und der Extension
        Dim Urls() As String
        Urls = Split(CbUrl.Text, "; ")

        UrlBase = Urls(0)
        FileExt = Urls(1)

        ' Auslesen von HiDPI 
        If Urls(2) = "HiDPI" Then
            HighDpi = True
        Else
            HighDpi = False
        End If

        ' Renaming to .jpg only applies to .jpeg tiles, so the box is enabled for them alone.
        If FileExt = ".jpeg" Then
            CheckSaveJpegAsJpg.Enabled = True
        Else
            CheckSaveJpegAsJpg.Enabled = False
        End If

    End Sub

    Private Sub TbDestFolder_doubleclick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TbDestFolder.DoubleClick

        ' The dialog starts at the current text, so a cancelled dialog copies back the same path.
        SaveFolderDialog.SelectedPath = TbDestFolder.Text

        SaveFolderDialog.ShowDialog()

        TbDestFolder.Text = SaveFolderDialog.SelectedPath

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    Private Sub TbDestFolder_MarginChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TbDestFolder.MarginChanged

    End Sub

    Private Sub TbDestFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TbDestFolder.TextChanged

    End Sub

End Class
