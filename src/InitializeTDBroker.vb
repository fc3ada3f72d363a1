''' <summary>
''' Prepares the broker program at start-up: creates its data folders, loads saved holdings and
''' orders, restores window placement and the connection address, and fills the shared broker record
''' with its name, cookie domain and order templates. Both settings files are text lines split by
''' SettingsSeparator, with a header line that the readers skip. A form must be registered in
''' FormsCollection.Forms before LoadFormAndControlSettings runs, because only listed forms are
''' matched, and the Save routines write the same layout the Load routines read.
''' </summary>
Module InitializeTDBroker

    ''' <summary>
    ''' Four carets split fields in both settings files, so no saved value may contain that
    ''' sequence.
    ''' </summary>
    Public SettingsSeparator As String = "^^^^"
    Public Sub CreateDir()
        ' The parent folder is made first, then the TD_CA folder that holds the holdings, orders
        ' and template files; each check skips a folder that already exists.
        If Not System.IO.Directory.Exists("C:\Stock\AtomBrokerData") Then
            FileIO.FileSystem.CreateDirectory("C:\Stock\AtomBrokerData")
        End If
        '-------
        If Not System.IO.Directory.Exists("C:\Stock\AtomBrokerData\TD_CA") Then
            FileIO.FileSystem.CreateDirectory("C:\Stock\AtomBrokerData\TD_CA")
        End If
    End Sub

    Public Sub Initialize_app()
        FileProcess.LoadHoldingFromFile()
        FileProcess.LoadOrdersFromFile()
        LoadFormAndControlSettings("C:\Stock\AtomBrokerData\WindowSettings.txt")
        LoadAppSettings("C:\Stock\AtomBrokerData\AppSettings.txt")


        '----------------------------------------------------------
        With PublicVar.BK
            .Domain = ".td.com"
            .BrokerName = "TD_CA"

            .FileName_Template_Validation = "C:\Stock\AtomBrokerData\TD_CA\Template_OrderValidation.txt"
            ' Each template is read right after its file name is stored on the record, using the
            ' same reader for both; only the file name differs.
            .Template_NewOrder_Validation = FileProcess.GetOrderValidationTempFromFile(.FileName_Template_Validation)

            .FileName_Template_SetNewOrder = "C:\Stock\AtomBrokerData\TD_CA\Template_OrderSetOrder.txt"
            .Template_NewOrder_SetOrder = FileProcess.GetOrderValidationTempFromFile(.FileName_Template_SetNewOrder)

        End With

    End Sub

    ''' <summary>
    ''' Expects a header line and then IP and port joined by SettingsSeparator, as SaveAppSettings
    ''' writes them; a missing file leaves the text boxes as they are.
    ''' </summary>
    Public Sub LoadAppSettings(ByVal FileName As String)
        If Not System.IO.File.Exists(FileName) Then
            Exit Sub
        End If

        Dim Lines() As String = System.IO.File.ReadAllLines(FileName)

        Dim SplitedString() As String
        SplitedString = Split(Lines(1), SettingsSeparator)

        FrmTDWeb.TxtIP.Text = SplitedString(0)
        FrmTDWeb.TxtPort.Text = SplitedString(1)

    End Sub

    Public Sub SaveAppSettings(ByVal FileName As String)
        Dim LineStr As String
        ' False opens the file for overwrite, so each save replaces the whole file.
        Dim OutputFile As New System.IO.StreamWriter(FileName, False)

        '-------------------------------------------
        LineStr = "AtomTraderIP" & SettingsSeparator & "Port"
        OutputFile.WriteLine(LineStr)

        LineStr = FrmTDWeb.TxtIP.Text & SettingsSeparator & FrmTDWeb.TxtPort.Text
        OutputFile.WriteLine(LineStr)

        '----------
        OutputFile.Flush()
        OutputFile.Close()

    End Sub

    ''' <summary>
    ''' For each data line whose Type is Form, finds registered forms with that Name and, when the
    ''' saved Visible field is true, restores left, top, width, height (fields 2 to 5) and the
    ''' window state from field 10, then shows the form. Forms saved as hidden are left untouched.
    ''' </summary>
    Public Sub LoadFormAndControlSettings(ByVal FileName As String)
        Dim frm As Form = Nothing
        Dim SplitedString() As String

        Dim ctlName As String
        '--Data File Format--
        ' 0-ControlName                1-Type       2-Left   3-Top   4-Width   5-Height  6-Symbol   7-BarSize   8-visible	9-Checked  10-WindowState   11-ColumnWidth 
        'D3FrmChart                    Form         191      333     820       590                              1 min      1          0	       2

        If Not System.IO.File.Exists(FileName) Then
            Exit Sub
        End If

        Dim Lines() As String = System.IO.File.ReadAllLines(FileName)

        For i As Integer = 1 To Lines.Length - 1

            SplitedString = Split(Lines(i), SettingsSeparator)

            If SplitedString(1) = "Form" Then
                ctlName = SplitedString(0)

                ' Every registered form is checked, so each entry with a matching name is
                ' restored.
                For Each frm In FormsCollection.Forms

                    If Not frm Is Nothing Then
                        If frm.Name = ctlName Then
                            If CBool(SplitedString(8)) Then
                                frm.Left = CInt(SplitedString(2))
                                frm.Top = CInt(SplitedString(3))
                                frm.Width = CInt(SplitedString(4))
                                frm.Height = CInt(SplitedString(5))
                                frm.WindowState = CInt(SplitedString(10))
                                '-----
                                frm.ShowInTaskbar = True
                                frm.Visible = True
                                frm.Show()
                                frm.BringToFront()
                            End If
                        End If
                    End If
                Next
            End If

        Next

    End Sub

    ''' <summary>
    ''' Writes a header, then one line per registered form in the column order the loader reads:
    ''' name, "Form", bounds, Symbol, BarSize, Visible, a fixed "False" for Checked, WindowState and
    ''' an empty ColumnWidth.
    ''' </summary>
    Public Sub SaveFormAndControlSettings(ByVal FileName As String)
        Dim frm As Form
        Dim LineStr As String

        Dim Symbol As String = ""
        Dim BarSize As String = ""
        Dim ColumnWidth As String

        Dim OutputFile As New System.IO.StreamWriter(FileName, False)

        'Form
        LineStr = "ControlName" & SettingsSeparator & _
                  "Type" & SettingsSeparator & _
                  "Left" & SettingsSeparator & _
                  "Top" & SettingsSeparator & _
                  "Width" & SettingsSeparator & _
                  "Height" & SettingsSeparator & _
                  "Symbol" & SettingsSeparator & _
                  "BarSize" & SettingsSeparator & _
                  "Visible" & SettingsSeparator & _
                  "Checked" & SettingsSeparator & _
                  "WindowState" & SettingsSeparator & _
                  "ColumnWidth"

        OutputFile.WriteLine(LineStr)

        For Each frm In FormsCollection.Forms

            Symbol = " "
            BarSize = "1 day"
            ColumnWidth = ""

            If Symbol Is Nothing Then
                Symbol = " "
            ElseIf Symbol.Length = 0 Then
                Symbol = " "
            End If

            If InStr(Symbol, ",") > 0 Then
                Symbol = Symbol.Replace(",", "")
            End If


            If BarSize.Length = 0 Then BarSize = " "

            With frm
                LineStr = .Name & SettingsSeparator & _
                          "Form" & SettingsSeparator & _
                         .Left & SettingsSeparator & _
                         .Top & SettingsSeparator & _
                         .Width & SettingsSeparator & _
                         .Height & SettingsSeparator & _
                          Symbol & SettingsSeparator & _
                          BarSize & SettingsSeparator & _
                          .Visible & SettingsSeparator & _
                          "False" & SettingsSeparator & _
                         .WindowState & SettingsSeparator & _
                         ColumnWidth

                ' Visible is written as the text True or False, which CBool reads back on load.
                OutputFile.WriteLine(LineStr)
            End With

        Next

        OutputFile.Flush()
        OutputFile.Close()
    End Sub

    ''' <summary>
    ''' Shared list that both the load and save routines walk; a form is saved or restored only when
    ''' it has been added here.
    ''' </summary>
    Public Class FormsCollection
        Public Shared Forms As New ArrayList
    End Class

End Module
