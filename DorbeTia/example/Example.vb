Imports System.Globalization
Imports DorbeTia

''' <summary>
''' DorbeTia in short: through Engine, on the port that Settings.ini in this program's folder names,
''' it reads signal, operator, network and IMEI, sends an SMS, stores one, reads the stored ones back
''' and lists the phonebook.
''' </summary>
Module Example

    Sub Main()
        Dim modem As New Engine
        modem.Lingua = Engine.language.UK
        If Not modem.ApriCOM() Then
            Console.WriteLine("No TC35i answers on the port of Settings.ini.")
            Environment.Exit(1)
        End If
        Dim bar As New ProgressBar
        Dim panel As New StatusBarPanel
        modem.Campo(bar, panel)
        Console.WriteLine("Signal:    " & panel.Text)
        Console.WriteLine("Operator:  " & modem.Operatore)
        Console.WriteLine("Network:   " & modem.Rete)
        Console.WriteLine("IMEI:      " & modem.IMEI)
        Console.WriteLine("Sent:      " & modem.InviaSMS("+39340123456", "Hello from DorbeTia"))
        Console.WriteLine("Stored:    " & modem.SalvaSMS("+39340654321", "Stored by DorbeTia"))
        ' Stored messages may leave empty slots between them: every slot is read, the empty ones skipped.
        For i As Integer = 1 To modem.MemStorageSMS.MaxMemoryStorage
            Dim sms As Engine.ClassSMS = modem.LeggiSMS(i)
            If sms.Numero = "" Then Continue For
            Console.WriteLine("SMS " & i & ":     " & sms.Numero & " " & sms.Data.ToString("yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture) & " " & sms.Testo)
        Next
        Console.WriteLine("Phonebook (position;number;name):")
        Console.Write(modem.LeggiRubrica(0))
        modem.Close()
    End Sub

End Module
