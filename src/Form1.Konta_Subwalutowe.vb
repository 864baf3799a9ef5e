' Expands each account in the given table into currency-specific sub-accounts and points existing
' bookings at them. It first reads the highest Lp from dbo.JK_JPK_KR_PlanKont and builds rows in
' memory: one "_PLN" row per source account, plus one row per other currency listed in its Waluta
' column. It bulk-inserts those rows, then rewrites account numbers in dbo.JK_JPK_KR_OiS and
' dbo.JK_JPK_KR_ZK to the suffixed variants. Finally it clears Waluta and shortens Slownik on the
' original, unsuffixed plan rows. The insert must run before the updates, because their joins look
' up the new rows.
Imports System.Data.SqlClient
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.JK_CRC32_Module

Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    Private Sub Generuj_Konta_Subwalutowe(pT As DataTable)

        ' Cuts the catalog name out of the existing connection string: Mid starts at "Initial
        ' Catalog=", the key is removed, and the next line keeps only the text before the first
        ' ";". For example, "Data Source=x;Initial Catalog=Ksiegi;..." gives "Ksiegi".
        Dim Initial_Catalog As String = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
        Initial_Catalog = Initial_Catalog.Split(";"c)(0)
        ' The server and credentials come from module settings, not from Connection_Baza, using
        ' either integrated security or a user and password. The command-timeout setting is reused
        ' as the connect timeout.
        Dim strConnString As String = "Data Source=" & Module_JK_Tabele._Serwer & ";Initial Catalog=" & Initial_Catalog & ";" & IIf(Module_JK_Tabele._Serwer_Integrated_Security, "Integrated Security=True", "user id=" & Module_JK_Tabele._Serwer_User & ";password=" & Module_JK_Tabele._Serwer_Haslo).ToString & ";Connection Timeout=" & Module_JK_Tabele._Serwer_SQL_CommandTimeout

        ' Pobierz aktualne max(Lp) z docelowej tabeli
        Dim maxLp As Integer = 0
        Using con As New SqlConnection(strConnString)
            con.Open()
            ' Lp is cast to INT for a numeric maximum, and ISNULL yields 0 on an empty table, so
            ' numbering then starts at 1.
            Using cmd As New SqlCommand("SELECT ISNULL(MAX(CAST(Lp AS INT)), 0) FROM dbo.JK_JPK_KR_PlanKont", con)
                maxLp = Convert.ToInt32(cmd.ExecuteScalar())
            End Using
        End Using
        ' Lets the form process pending messages between the long database steps; the same call
        ' follows each later stage.
        Application.DoEvents()
        ' Przygotuj rozszerzoną tabelę
        Dim oDTb As New DataTable
        oDTb.Columns.Add("Lp", GetType(String))
        oDTb.Columns.Add("Numer_konta", GetType(String))
        oDTb.Columns.Add("Nazwa_konta", GetType(String))
        oDTb.Columns.Add("Typ_konta", GetType(String))
        oDTb.Columns.Add("Slownik", GetType(String))
        oDTb.Columns.Add("Rozrachunkowe", GetType(String))
        oDTb.Columns.Add("Waluta", GetType(String))
        ' CRC stores a checksum of the generated account number, computed with code page 1250
        ' encoding.
        oDTb.Columns.Add("CRC", GetType(Integer))

        ' Wypełnij oDTb konkretnymi danymi z pT
        For Each row As DataRow In pT.Rows
            ' lista walut w kolumnie "Waluta" (np. orginalna o wielkości= CZK, EUR, PLN)
            Dim nrKonta As String = row("Numer_konta").ToString() & "_" & "PLN"
            maxLp += 1
            Dim oRow As DataRow = oDTb.NewRow()
            oRow("Lp") = maxLp.ToString
            oRow("Numer_konta") = nrKonta
            oRow("Nazwa_konta") = row("Nazwa_konta")
            oRow("Typ_konta") = row("Typ_konta")
            oRow("Slownik") = row("Slownik")
            oRow("Rozrachunkowe") = row("Rozrachunkowe")
            oRow("Waluta") = "PLN"
            oRow("CRC") = JK_CRC32_Module.JK_CRC32_Oddaj(nrKonta, JK_CRC32_Module._Encoding_Enum.ANSI_1250)
            oDTb.Rows.Add(oRow)

            ' dla każdej waluty dodatkowy wiersz
            Dim tablica_walut As String() = row("Waluta").ToString().Trim().ToUpper().Split(","c)

            For Each waluta As String In tablica_walut
                ' Sprawdzenie, czy waluta nie jest pusta, aby uniknąć tworzenia nieprawidłowych kont
                If String.IsNullOrEmpty(waluta.Trim()) OrElse waluta.Trim() = "PLN" Then
                    Continue For
                End If
                Dim subNrKonta As String = row("Numer_konta").ToString() & "_" & waluta.Trim()
                maxLp += 1

                Dim subRow As DataRow = oDTb.NewRow()
                subRow("Lp") = maxLp.ToString
                subRow("Numer_konta") = subNrKonta
                subRow("Nazwa_konta") = row("Nazwa_konta")
                subRow("Typ_konta") = row("Typ_konta")
                subRow("Slownik") = row("Slownik")
                subRow("Rozrachunkowe") = row("Rozrachunkowe")
                subRow("Waluta") = waluta.Trim()
                subRow("CRC") = JK_CRC32_Module.JK_CRC32_Oddaj(subNrKonta, JK_CRC32_Module._Encoding_Enum.ANSI_1250)
                oDTb.Rows.Add(subRow)
            Next
        Next
        Application.DoEvents()

        ' Zapisz dane docelowo
        If oDTb.Rows.Count > 0 Then
            Using bulkCopy As New SqlBulkCopy(strConnString)
                bulkCopy.DestinationTableName = "dbo.JK_JPK_KR_PlanKont"
                ' Columns are mapped by name, so the destination table's column order does not
                ' matter.
                bulkCopy.ColumnMappings.Add("Lp", "Lp")
                bulkCopy.ColumnMappings.Add("Numer_konta", "Numer_konta")
                bulkCopy.ColumnMappings.Add("Nazwa_konta", "Nazwa_konta")
                bulkCopy.ColumnMappings.Add("Typ_konta", "Typ_konta")
                bulkCopy.ColumnMappings.Add("Slownik", "Slownik")
                bulkCopy.ColumnMappings.Add("Rozrachunkowe", "Rozrachunkowe")
                bulkCopy.ColumnMappings.Add("Waluta", "Waluta")
                bulkCopy.ColumnMappings.Add("CRC", "CRC")
                bulkCopy.WriteToServer(oDTb)
            End Using
            Application.DoEvents()
            Using conUpdate As New SqlConnection(strConnString)
                conUpdate.Open()

                ' Appends "_PLN" to an OiS account only when a plan row with that suffixed number
                ' and a PLN or blank currency exists. For example, "201" becomes "201_PLN", and
                ' accounts with no such row keep their number.
                Dim sqlUpdate As String = "
            UPDATE ois
            SET ois.Numer_konta = ois.Numer_konta + '_PLN'
            FROM dbo.JK_JPK_KR_OiS ois
            INNER JOIN dbo.JK_JPK_KR_PlanKont pk 
                ON pk.Numer_konta = (ois.Numer_konta + '_PLN')
            WHERE pk.Waluta = 'PLN' or pk.Waluta = '';"

                Using cmdUpdateOiS As New SqlCommand(sqlUpdate, conUpdate)
                    cmdUpdateOiS.CommandTimeout = Module_JK_Tabele._Serwer_SQL_CommandTimeout
                    cmdUpdateOiS.ExecuteNonQuery()
                End Using
                Application.DoEvents()
                ' Points each ZK debit (Winien) and credit (Ma) account at the sub-account for its
                ' currency, treating a null, blank or PLN currency as PLN. The plan number is
                ' compared, and copied, only up to its first carriage return. Postings with no
                ' matching plan row are left unchanged.
                Dim sqlUpdate_ZK As String = "
    -- 1. Aktualizacja kont Winien
    UPDATE zk
    SET zk.KodKontaWinien = CASE 
        WHEN CHARINDEX(CHAR(13), pkW.Numer_konta) > 0 
        THEN SUBSTRING(pkW.Numer_konta, 1, CHARINDEX(CHAR(13), pkW.Numer_konta) - 1) 
        ELSE pkW.Numer_konta 
    END
    FROM dbo.JK_JPK_KR_ZK zk
    INNER JOIN dbo.JK_JPK_KR_PlanKont pkW 
        ON CASE 
            WHEN CHARINDEX(CHAR(13), pkW.Numer_konta) > 0 
            THEN SUBSTRING(pkW.Numer_konta, 1, CHARINDEX(CHAR(13), pkW.Numer_konta) - 1) 
            ELSE pkW.Numer_konta 
           END = zk.KodKontaWinien + '_' + 
            CASE 
                WHEN ISNULL(zk.KodWalutyWinien, '') = '' OR zk.KodWalutyWinien = 'PLN' THEN 'PLN' 
                ELSE zk.KodWalutyWinien 
            END;

    -- 2. Aktualizacja kont Ma
    UPDATE zk
    SET zk.KodKontaMa = CASE 
        WHEN CHARINDEX(CHAR(13), pkM.Numer_konta) > 0 
        THEN SUBSTRING(pkM.Numer_konta, 1, CHARINDEX(CHAR(13), pkM.Numer_konta) - 1) 
        ELSE pkM.Numer_konta 
    END
    FROM dbo.JK_JPK_KR_ZK zk
    INNER JOIN dbo.JK_JPK_KR_PlanKont pkM 
        ON CASE 
            WHEN CHARINDEX(CHAR(13), pkM.Numer_konta) > 0 
            THEN SUBSTRING(pkM.Numer_konta, 1, CHARINDEX(CHAR(13), pkM.Numer_konta) - 1) 
            ELSE pkM.Numer_konta 
           END = zk.KodKontaMa + '_' + 
            CASE 
                WHEN ISNULL(zk.KodWalutyMa, '') = '' OR zk.KodWalutyMa = 'PLN' THEN 'PLN' 
                ELSE zk.KodWalutyMa 
            END;"

                ' use a SqlCommand
                Using cmdUpdateZK As New SqlCommand(sqlUpdate_ZK, conUpdate)
                    cmdUpdateZK.CommandTimeout = Module_JK_Tabele._Serwer_SQL_CommandTimeout
                    cmdUpdateZK.ExecuteNonQuery()
                End Using
                Application.DoEvents()
            End Using

            'zmiana parametrow konta -> Waluta na pusta a slownik obciety na merytoryczne dane
            Dim sqlFinalUpdate As String = "
        UPDATE dbo.JK_JPK_KR_PlanKont
        SET 
            Waluta = '',
            Slownik = CASE 
                WHEN Slownik LIKE '% - pozycja słownika%' 
                THEN LEFT(Slownik, CHARINDEX(' - ', Slownik) - 1)
                ELSE Slownik 
            END
        WHERE Numer_konta = @NumerKonta;"
            ' Opens its own connection, separate from the one used for the OiS and ZK updates.
            Using conFinalUpdate As New SqlConnection(strConnString)
                conFinalUpdate.Open()
                Using cmdFinalUpdate As New SqlCommand(sqlFinalUpdate, conFinalUpdate)
                    cmdFinalUpdate.CommandTimeout = Module_JK_Tabele._Serwer_SQL_CommandTimeout
                    ' A single parameter object is reused across the loop, and only its value
                    ' changes for each source row.
                    Dim pNr As New SqlParameter("@NumerKonta", SqlDbType.NVarChar, 50)
                    cmdFinalUpdate.Parameters.Add(pNr)

                    ' Example for Slownik: a value containing " - pozycja słownika" keeps only the
                    ' text before its first " - ". Any other value is left unchanged.
                    For Each row As DataRow In pT.Rows
                        pNr.Value = row("Numer_konta").ToString()
                        cmdFinalUpdate.ExecuteNonQuery()
                    Next
                End Using
            End Using
        End If
        Application.DoEvents()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Frees the designer's component list only on an explicit dispose. The Finally block
        ' ensures the base form is disposed even if that step throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
