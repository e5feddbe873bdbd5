Imports System.Runtime.InteropServices


Namespace CATbkt
''' <summary>
''' Every member is a Shared call into CatBktExtension.dll. Windows loads that library on the first
''' call, not when the class loads, so a library missing from the DLL search path only shows up then
''' as a DllNotFoundException, and a missing export as an EntryPointNotFoundException.
''' ExtGetFrequency and ExtSetFrequency share the same undivided scale: a reading of 3573000 becomes
''' 3573 after dividing by 1000, and must be multiplied back to 3573000 before it is set. As an
''' Integer, the scaled value cannot go above 2147483647. The mode codes 0 to 6 mean the same for
''' reading and setting, so a value from ExtGetMode can be passed back to ExtSetMode unchanged.
''' ExtExit codes listed here run from 0 to 3, and only 0 and 1 are marked as tested. By default the
''' Boolean from ExtInit is read as a four-byte Win32 BOOL. GetForegroundWindow returns a window
''' handle as an Integer, the type ExtSetHwnd takes.
''' </summary>
Public Class ClassBKTmulti


    '*******************************************************************************  
    '* Nome: ExtInit 
    '* Descr: verifica la connessione della BKT, se viene scollegata dopo l'accensione,
    '*        non viene riconosciuta, e torna False. è necessario rifarla.
    '* P: nessuna 
    '* R : True: tutto OK
    '* R : False: la BKT non c'è più
    '* 
    '* 
    '*******************************************************************************
    <DllImport("CatBktExtension.dll")>
    Public Shared Function ExtInit() As Boolean
    End Function


    '*******************************************************************************  
    '* Nome: ExtGetVersionlDL 
    '* Descr: Restituisce la versione della DLL 
    '* P: nessuna 
    '* R : int che rappresenta la versione, attualmente sono 105 (è la versione senza .)
    '*******************************************************************************
    <DllImport("CatBktExtension.dll")>
    Public Shared Function ExtGetVersionDLL() As Integer
    End Function


    '*******************************************************************************  
    '* Nome: ExtGetVersionPrg 
    '* Descr: Restituisce la versione compatibile del software 
    '*         ad essa.
    '* P: nessuna 
    '* R : int che rappresenta la versione, attualmente sono 39 (è la versione senza .)
    '*******************************************************************************
    <DllImport("CatBktExtension.dll")>
    Public Shared Function ExtGetVersionPrg() As Integer
    End Function


    '*******************************************************************************  
    '* Nome: ExtGetFrequency 
    '* Descr: Restituisce la frequenza che è impostato su radio 
    '* P: nessuna 
    '* R : int che rappresenta la frequenza. notare che deve essere
    '*    divisa per 1000 !!!
    '*******************************************************************************
    <DllImport("CatBktExtension.dll")>
    Public Shared Function ExtGetFrequency() As Integer
    End Function


    '*******************************************************************************  
    '* Nome: ExtSetFrequency 
    '* Descr: imposta una frequenza a radio 
    '* P: int rappresentante la frequeza da settare, coì come la ritorna ExtGetFrequency()
    '* R : nessuno 
    '*******************************************************************************
    <DllImport("CatBktExtension.dll")>
    Public Shared Sub ExtSetFrequency(ByVal fr As Integer)
    End Sub


    '*******************************************************************************  
    '* Nome: ExtExit 
    '* Descr: passando un intero qualsiasi: 
    ' ritornando a 0: imposta il radio in modalita ricevi
    ' passando a 1: in tx
    ' passando 2: rimane in RX, elimina i processi inutili nel computer*
    ' passando a 3: rimuove anche le routine relative a SERIALE_Activity
    ' Testato in modalita 0 e 1
    ' 
    '* P: int qualsiasi, diverso da 0 se voglio che torni in TX
    '* R : nessuno 
    '*******************************************************************************
    <DllImport("CatBktExtension.dll")>
    Public Shared Sub ExtExit(ByVal n As Integer)
    End Sub


    '*******************************************************************************  
    '* Nome: ExtGetMode 
    '* Descr: Restituisce la modalita radio selezionata
    ' può essere: 
    ' 0 = Stby
    ' 1 = LSB
    ' 2 = USB
    ' 3 = CW
    ' 4 = FM
    ' 5 = AM
    ' 6 = CWR
    ' 
    '* P: nessuna 
    '* R : int, vedi sopra
    '*******************************************************************************
    <DllImport("CatBktExtension.dll")>
    Public Shared Function ExtGetMode() As Integer
    End Function


    '*******************************************************************************  
    '* Nome: ExtSetMode 
    '* Descr: Imposta la modalita radio 
    ' può essere: 
    ' 0 = Stby
    ' 1 = LSB
    ' 2 = USB
    ' 3 = CW
    ' 4 = FM
    ' 5 = AM
    ' 6 = CWR
    ' 
    '*
    '* P: int, vedi sopra
    '* R : nessuna
    '*******************************************************************************
    <DllImport("CatBktExtension.dll")>
    Public Shared Sub ExtSetMode(ByVal mode As Integer)
    End Sub


    '*******************************************************************************  
    '* Nome: ExtSetHwnd 
    '* Descr: imposta l'handle della finestra per i Messaggi
    '* P: int: handle
    '* R : nessuno 
    '*******************************************************************************
    <DllImport("CatBktExtension.dll")>
    Public Shared Sub ExtSetHwnd(ByVal h As Integer)
    End Sub

    '+++++++++++++++++++++++++++++++funziioni varie+++++++++++++++++++++
    <DllImport("user32.dll")>
    Public Shared Function GetForegroundWindow() As Integer
    End Function
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

End Class
End Namespace
