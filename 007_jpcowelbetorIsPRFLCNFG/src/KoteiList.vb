''' <summary>
''' Keeps the fixed register lists in two module-level lists shared by every caller. Both are
''' cleared and refilled in place rather than replaced, so any reference taken earlier sees each new
''' build.
''' </summary>
Module KoteiList
    ''' <summary>
    ''' Main list. Within a process IN entries come before OUT entries, and processes appear in
    ''' order 1 to 4. Bit entries carry positions 0 to 15, while every word entry carries 255 and is
    ''' ordered only by where it sits in the list.
    ''' </summary>
    Public Kotei As New List(Of CommandDefinitionTable)
    ''' <summary>
    ''' CC-Link relay bits only. These never go into Kotei, and this list is empty after any build
    ''' for a protocol other than CCLinkV1 or CCLinkV2.
    ''' </summary>
    Public Kotei_cclink As New List(Of CommandDefinitionTable)
    ''' <summary>
    ''' Rebuilds both lists for the given model, protocol and pattern flag on every read, then
    ''' returns the shared Kotei instance itself, not a copy. If it is read twice with different
    ''' arguments, both references end up holding the second result.
    ''' </summary>
    Public ReadOnly Property GetKotei(ByVal Model As Connection.Models, ByVal Protocol As ModbusMaster.OpennetworkProtcols, ByVal PatternExist As Boolean) As List(Of CommandDefinitionTable)
        Get
            ' The rebuild has to run before the return. It also refills Kotei_cclink, and this is
            ' the only place GetCCLinkLotei gets current contents from.
            KoteiReset(Model, Protocol, PatternExist)
            ' Live list: a caller that edits it changes what every other holder sees, until the
            ' next read clears it again.
            Return Kotei
        End Get
    End Property

    ''' <summary>
    ''' Returns Kotei_cclink exactly as the most recent GetKotei left it; nothing is rebuilt here.
    ''' Before any GetKotei call it is the empty list created at initialisation. After a build for a
    ''' protocol other than CCLinkV1 or CCLinkV2 it is empty again.
    ''' </summary>
    Public ReadOnly Property GetCCLinkLotei(ByVal Protocol As ModbusMaster.OpennetworkProtcols) As List(Of CommandDefinitionTable)
        Get
            ' Under CC-Link this list holds 128 entries, 32 per process. They run process 1 IN
            ' relays, then process 1 OUT relays, then process 2 IN, and so on. Process k therefore
            ' starts at index (k - 1) * 32, for example 64 for process 3. Any edit a caller makes
            ' to the returned list is seen by every holder until the next GetKotei read clears it.
            Return Kotei_cclink
        End Get
    End Property

    ''' <summary>
    ''' Clears and refills both lists. Each process gets 48 IN bit entries in three runs of 16, up
    ''' to two fixed IN words and any pattern words, then the same shape for OUT. Worked totals for
    ''' Kotei: 400 entries with no patterns and no CC-Link. 392 with CC-Link, since FI36 and FO34
    ''' drop out in all four processes. 633 with patterns on a model other than UP35A and no CC-Link
    ''' (100, 105, 183 and 245 for processes 1 to 4). 501 for UP35A with patterns and no CC-Link.
    ''' Kotei_cclink gets 128 entries under CC-Link, 32 per process, and none otherwise.
    ''' </summary>
    Private Sub KoteiReset(ByVal Model As Connection.Models, ByVal Protcol As ModbusMaster.OpennetworkProtcols, ByVal PatternExist As Boolean)
        ' Only CCLinkV1 and CCLinkV2 count as CC-Link; every other protocol value gets the
        ' non-CC-Link layout.
        Dim withCClink As Boolean = (Protcol = ModbusMaster.OpennetworkProtcols.CCLinkV1) Or (Protcol = ModbusMaster.OpennetworkProtcols.CCLinkV2)
        ' UT75A never gets pattern words, whatever the caller passes. PatternExist is ByVal, so
        ' the caller's own variable keeps its value.
        If Model = Connection.Models.UT75A Then PatternExist = False
        ' Clearing first makes a repeated read with the same arguments give the same list; without
        ' it each read would append another full copy.
        Kotei.Clear()
        ' Cleared every time, so a non-CC-Link build cannot keep relay bits left over from an
        ' earlier CC-Link build.
        Kotei_cclink.Clear()
        ' Process 1 IN bits. Positions restart at 0 for each run of 16, so a position alone does
        ' not identify an entry; which run it belongs to follows only from list order.
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 0, "FI1"))
        ' After the clears, FI1 is the first entry added in every build, so it is always list
        ' index 0 of Kotei. FI2 follows at index 1 and FI38 at index 2. These three are the only
        ' named bits in the first IN run. The same three lead each later process at that process's
        ' start index.
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 1, "FI2"))
        ' FI38 sits at position 2, between FI2 and the FI3 filler. The same layout repeats in all
        ' four processes.
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 2, "FI38"))
        ' FI3 fills positions 3 to 15 of the first run. All thirteen entries are needed so the run
        ' keeps sixteen entries and the runs after it stay at the same list positions.
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 3, "FI3"))
        ' The filler repeats one name, so the name FI3 alone cannot pick out a single entry. Each
        ' process has thirteen IN bit entries named FI3, at positions 3 to 15. It also has
        ' fourteen OUT bit entries named FI3, at positions 1 and 3 to 15.
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 4, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 5, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 6, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 7, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 8, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 9, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 10, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 11, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 12, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 13, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 14, "FI3"))
        ' Position 15 closes the first run. The next entry is offset 16 from the start of the
        ' process, and its position falls back to 0. So the start of a new run shows only as the
        ' position returning to 0.
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 15, "FI3"))
        ' The second and third runs are numbered straight through. The name number minus 4 gives
        ' the offset across both runs: FI4 is offset 0, FI19 offset 15, and FI20 offset 16, which
        ' is position 0 of the third run.
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 0, "FI4"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 1, "FI5"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 2, "FI6"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 3, "FI7"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 4, "FI8"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 5, "FI9"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 6, "FI10"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 7, "FI11"))
        ' Worked index for process 1: the second and third runs start at list index 16, so an FI
        ' entry numbered n from 4 to 35 lands at index n + 12. FI12 here is at index 24 with
        ' position 8. FI35 is at index 47, the last bit entry on the process 1 IN side.
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 8, "FI12"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 9, "FI13"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 10, "FI14"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 11, "FI15"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 12, "FI16"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 13, "FI17"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 14, "FI18"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 15, "FI19"))
        ' FI20 starts the third run at position 0. That puts it at list index 32 in process 1, and
        ' 32 entries past the start of any later process.
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 0, "FI20"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 1, "FI21"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 2, "FI22"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 3, "FI23"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 4, "FI24"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 5, "FI25"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 6, "FI26"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 7, "FI27"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 8, "FI28"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 9, "FI29"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 10, "FI30"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 11, "FI31"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 12, "FI32"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 13, "FI33"))
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 14, "FI34"))
        ' FI35 is the last IN bit of each process, at offset 47 from the process start. Every IN
        ' entry after it in Kotei is a word with position 255. So the 48 bit entries form an
        ' unbroken block at offsets 0 to 47, whatever the protocol, model or pattern flag.
        Kotei.Add(New CommandDefinitionTable(1, "IN", "BIT", 15, "FI35"))
        ' FI36 is added only outside CC-Link. Under CC-Link the same flag adds 16 relay bits to
        ' Kotei_cclink, and this word is left out of Kotei.
        If Not withCClink Then
            ' When FI36 is present it is list index 48 of process 1, and FI37 follows at 49. Under
            ' CC-Link FI37 moves up to 48. That missing word on the IN side, with FO34 on the OUT
            ' side, is why each process shrinks from 100 to 98 entries. Every later index in Kotei
            ' shifts by 2 for each earlier process.
            Kotei.Add(New CommandDefinitionTable(1, "IN", "WORD", 255, "FI36"))
        End If
        ' FI37 is added for every protocol, so it is always the last fixed IN word of the process.
        Kotei.Add(New CommandDefinitionTable(1, "IN", "WORD", 255, "FI37"))

        '"FI_RX" COMMAND
        If withCClink Then
            ' Relay bits for process 1. The name number minus 80 is the position, so FI_RX90 sits
            ' at 10. They go to Kotei_cclink, so where they appear in the source between IN and
            ' OUT has no effect on the order of Kotei.
            Kotei_cclink.Add(New CommandDefinitionTable(1, "IN", "BIT", 0, "FI_RX80"))
            ' Kotei_cclink was cleared at the start and nothing is added to it before this block.
            ' So FI_RX80 is its index 0 and FI_RX81 is index 1. Unlike the FI bits, the relays
            ' form a single run of 16.
            Kotei_cclink.Add(New CommandDefinitionTable(1, "IN", "BIT", 1, "FI_RX81"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "IN", "BIT", 2, "FI_RX82"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "IN", "BIT", 3, "FI_RX83"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "IN", "BIT", 4, "FI_RX84"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "IN", "BIT", 5, "FI_RX85"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "IN", "BIT", 6, "FI_RX86"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "IN", "BIT", 7, "FI_RX87"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "IN", "BIT", 8, "FI_RX88"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "IN", "BIT", 9, "FI_RX89"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "IN", "BIT", 10, "FI_RX90"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "IN", "BIT", 11, "FI_RX91"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "IN", "BIT", 12, "FI_RX92"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "IN", "BIT", 13, "FI_RX93"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "IN", "BIT", 14, "FI_RX94"))
            ' FI_RX95 closes the process 1 IN relays at Kotei_cclink index 15. The FO_RY block for
            ' process 1 follows at index 16, because no other Kotei_cclink add runs in between.
            Kotei_cclink.Add(New CommandDefinitionTable(1, "IN", "BIT", 15, "FI_RX95"))
        End If

        ' Process 1 OUT bits use the same three-run layout as IN. FO1 is at position 0 and FO36 at
        ' position 2.
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 0, "FO1"))
        ' OUT filler also uses the name FI3, at position 1 and at positions 3 to 15. Unlike the IN
        ' side, position 1 is filler here, because only FO1 and FO36 are named in this run.
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 1, "FI3"))
        ' Process 1 OUT bits start at list index 50 without CC-Link and 49 with it, one step for
        ' the missing FI36. So FO36 lands at 52 or 51. The pattern flag has no effect here,
        ' because process 1 adds no pattern words.
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 2, "FO36"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 3, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 4, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 5, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 6, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 7, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 8, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 9, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 10, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 11, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 12, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 13, "FI3"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 14, "FI3"))
        ' This ends the first OUT run, at offset 15 from FO1. From here the OUT layout lines up
        ' with the IN layout offset for offset. Both sides have 48 bit entries followed by their
        ' fixed words.
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 15, "FI3"))
        ' FO2 to FO33 run across the second and third runs. The name number minus 2 gives the
        ' offset, so FO18 is offset 16, which is position 0 of the third run.
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 0, "FO2"))
        ' Worked index without CC-Link: the OUT side starts at 50, so an FO entry numbered n from
        ' 2 to 33 sits at list index n + 64. FO3 here is 67 and FO33 is 97. Under CC-Link subtract
        ' 1, giving n + 63.
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 1, "FO3"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 2, "FO4"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 3, "FO5"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 4, "FO6"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 5, "FO7"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 6, "FO8"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 7, "FO9"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 8, "FO10"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 9, "FO11"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 10, "FO12"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 11, "FO13"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 12, "FO14"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 13, "FO15"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 14, "FO16"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 15, "FO17"))
        ' FO18 restarts at position 0 as the first entry of the third OUT run. It is at offset 32
        ' from FO1, which is list index 82 in process 1 without CC-Link.
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 0, "FO18"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 1, "FO19"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 2, "FO20"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 3, "FO21"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 4, "FO22"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 5, "FO23"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 6, "FO24"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 7, "FO25"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 8, "FO26"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 9, "FO27"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 10, "FO28"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 11, "FO29"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 12, "FO30"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 13, "FO31"))
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 14, "FO32"))
        ' FO33 is the last OUT bit. Like FI35 on the IN side, it is at offset 47 from the start of
        ' its side, and everything after it in the process is a word entry.
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "BIT", 15, "FO33"))
        ' FO34 follows the same rule as FI36 and is left out under CC-Link.
        If Not withCClink Then
            ' Without CC-Link, FO34 at list index 98 and FO35 at 99 close process 1, which makes
            ' process 1 exactly 100 entries. Under CC-Link, FO35 is at 97 and process 1 ends after
            ' 98 entries.
            Kotei.Add(New CommandDefinitionTable(1, "OUT", "WORD", 255, "FO34"))
        End If
        ' FO35 is added for every protocol.
        Kotei.Add(New CommandDefinitionTable(1, "OUT", "WORD", 255, "FO35"))

        '"FO_RY" COMMAND
        If withCClink Then
            ' OUT relay bits. The name number minus 80 is the position, so FO_RY95 sits at 15.
            Kotei_cclink.Add(New CommandDefinitionTable(1, "OUT", "BIT", 0, "FO_RY80"))
            ' Process 1 OUT relays take Kotei_cclink indices 16 to 31, so FO_RY81 here is index
            ' 17.
            Kotei_cclink.Add(New CommandDefinitionTable(1, "OUT", "BIT", 1, "FO_RY81"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "OUT", "BIT", 2, "FO_RY82"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "OUT", "BIT", 3, "FO_RY83"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "OUT", "BIT", 4, "FO_RY84"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "OUT", "BIT", 5, "FO_RY85"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "OUT", "BIT", 6, "FO_RY86"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "OUT", "BIT", 7, "FO_RY87"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "OUT", "BIT", 8, "FO_RY88"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "OUT", "BIT", 9, "FO_RY89"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "OUT", "BIT", 10, "FO_RY90"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "OUT", "BIT", 11, "FO_RY91"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "OUT", "BIT", 12, "FO_RY92"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "OUT", "BIT", 13, "FO_RY93"))
            Kotei_cclink.Add(New CommandDefinitionTable(1, "OUT", "BIT", 14, "FO_RY94"))
            ' After FO_RY95 at index 31, Kotei_cclink holds 32 entries, and process 2 IN relays
            ' begin at index 32. Kotei itself is untouched by this block. So the process 2 start
            ' index in Kotei depends only on the FI36 and FO34 checks.
            Kotei_cclink.Add(New CommandDefinitionTable(1, "OUT", "BIT", 15, "FO_RY95"))
        End If

        ' Process 2 repeats the fixed bits and words of process 1 exactly; only the leading 2
        ' differs. A name changed in one process has to be changed in all four.
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 0, "FI1"))
        ' Process 2 begins at list index 100 without CC-Link and at 98 with it. Process 1 adds no
        ' pattern words, so PatternExist does not move this start. FI2 is therefore at 101 or 99.
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 1, "FI2"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 2, "FI38"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 3, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 4, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 5, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 6, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 7, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 8, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 9, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 10, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 11, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 12, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 13, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 14, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 15, "FI3"))
        ' FI4 opens the second run at offset 16 from the process start. That is list index 116 for
        ' process 2 without CC-Link, so the n + 12 rule of process 1 becomes n + 112 here.
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 0, "FI4"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 1, "FI5"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 2, "FI6"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 3, "FI7"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 4, "FI8"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 5, "FI9"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 6, "FI10"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 7, "FI11"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 8, "FI12"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 9, "FI13"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 10, "FI14"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 11, "FI15"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 12, "FI16"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 13, "FI17"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 14, "FI18"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 15, "FI19"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 0, "FI20"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 1, "FI21"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 2, "FI22"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 3, "FI23"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 4, "FI24"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 5, "FI25"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 6, "FI26"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 7, "FI27"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 8, "FI28"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 9, "FI29"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 10, "FI30"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 11, "FI31"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 12, "FI32"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 13, "FI33"))
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 14, "FI34"))
        ' FI35 at offset 47 ends the IN bits of process 2. It is list index 147 without CC-Link
        ' and 145 with it.
        Kotei.Add(New CommandDefinitionTable(2, "IN", "BIT", 15, "FI35"))
        If Not withCClink Then
            ' The withCClink check has to be kept in all four processes. Removing it from one
            ' would make that process a different length from the others and shift every later
            ' index in Kotei.
            Kotei.Add(New CommandDefinitionTable(2, "IN", "WORD", 255, "FI36"))
        End If
        ' FI37 sits at list index 149 without CC-Link and 146 with it. The process 2 pattern words
        ' below start directly after it.
        Kotei.Add(New CommandDefinitionTable(2, "IN", "WORD", 255, "FI37"))
        ' Process 2 gets three pattern words on the IN side. In Kotei they come right after FI37
        ' and before any OUT entry of the process.
        If PatternExist Then
            ' With patterns, PNO_ERASE_PTNO lands at list index 150 without CC-Link and 147 with
            ' it.
            Kotei.Add(New CommandDefinitionTable(2, "IN", "WORD", 255, "PNO_ERASE_PTNO"))
            ' PNO_PTN_ERASE_TRG follows one place later. No model is checked in this block, so
            ' UP35A and other models both get the same three IN pattern words in process 2.
            Kotei.Add(New CommandDefinitionTable(2, "IN", "WORD", 255, "PNO_PTN_ERASE_TRG"))
            ' PNO_PROG_PTN_ERR appears only in the IN pattern blocks of processes 2, 3 and 4,
            ' always as the last pattern word. No OUT block carries it.
            Kotei.Add(New CommandDefinitionTable(2, "IN", "WORD", 255, "PNO_PROG_PTN_ERR"))
        End If

        '"FI_RX" COMMAND
        If withCClink Then
            ' Process 2 IN relays fill Kotei_cclink indices 32 to 47. In general, the FI_RX entry
            ' numbered n in process k sits at index (k - 1) * 32 + n - 80. FI_RX80 here is 32.
            Kotei_cclink.Add(New CommandDefinitionTable(2, "IN", "BIT", 0, "FI_RX80"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "IN", "BIT", 1, "FI_RX81"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "IN", "BIT", 2, "FI_RX82"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "IN", "BIT", 3, "FI_RX83"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "IN", "BIT", 4, "FI_RX84"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "IN", "BIT", 5, "FI_RX85"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "IN", "BIT", 6, "FI_RX86"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "IN", "BIT", 7, "FI_RX87"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "IN", "BIT", 8, "FI_RX88"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "IN", "BIT", 9, "FI_RX89"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "IN", "BIT", 10, "FI_RX90"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "IN", "BIT", 11, "FI_RX91"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "IN", "BIT", 12, "FI_RX92"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "IN", "BIT", 13, "FI_RX93"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "IN", "BIT", 14, "FI_RX94"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "IN", "BIT", 15, "FI_RX95"))
        End If

        ' Process 2 OUT start index in the four cases: 150 with neither patterns nor CC-Link, 153
        ' with patterns only, 147 with CC-Link only, and 150 with both. The last case shows
        ' CC-Link and patterns moving the index in opposite directions.
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 0, "FO1"))
        ' Only the direction argument separates this OUT filler from the IN filler of the same
        ' name. FI3 appears under both IN and OUT in every process.
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 1, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 2, "FO36"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 3, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 4, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 5, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 6, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 7, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 8, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 9, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 10, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 11, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 12, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 13, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 14, "FI3"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 15, "FI3"))
        ' FO2 opens the second OUT run at offset 16 from FO1. With no patterns and no CC-Link,
        ' that is list index 166.
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 0, "FO2"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 1, "FO3"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 2, "FO4"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 3, "FO5"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 4, "FO6"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 5, "FO7"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 6, "FO8"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 7, "FO9"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 8, "FO10"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 9, "FO11"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 10, "FO12"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 11, "FO13"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 12, "FO14"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 13, "FO15"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 14, "FO16"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 15, "FO17"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 0, "FO18"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 1, "FO19"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 2, "FO20"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 3, "FO21"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 4, "FO22"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 5, "FO23"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 6, "FO24"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 7, "FO25"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 8, "FO26"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 9, "FO27"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 10, "FO28"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 11, "FO29"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 12, "FO30"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 13, "FO31"))
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 14, "FO32"))
        ' FO33 at offset 47 ends the process 2 OUT bits. It is list index 197 with neither option
        ' and 200 with patterns only.
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "BIT", 15, "FO33"))
        If Not withCClink Then
            ' When added, FO34 is list index 198 with no patterns and 201 with patterns, both
            ' without CC-Link.
            Kotei.Add(New CommandDefinitionTable(2, "OUT", "WORD", 255, "FO34"))
        End If
        ' With no patterns, FO35 ends process 2 at list index 199, so process 3 starts at 200.
        ' Under CC-Link with no patterns, FO35 is 195 and process 3 starts at 196.
        Kotei.Add(New CommandDefinitionTable(2, "OUT", "WORD", 255, "FO35"))
        ' The OUT side of process 2 carries only the two erase words, so IN has one more pattern
        ' entry than OUT (3 against 2).
        If PatternExist Then
            ' Without CC-Link these two OUT words land at list indices 203 and 204. That makes
            ' process 2 105 entries long and starts process 3 at 205. They carry the same names as
            ' the first two IN pattern words, but a different direction argument.
            Kotei.Add(New CommandDefinitionTable(2, "OUT", "WORD", 255, "PNO_ERASE_PTNO"))
            Kotei.Add(New CommandDefinitionTable(2, "OUT", "WORD", 255, "PNO_PTN_ERASE_TRG"))
        End If

        '"FO_RY" COMMAND
        If withCClink Then
            ' Process 2 OUT relays take Kotei_cclink indices 48 to 63, so FO_RY80 here is 48.
            Kotei_cclink.Add(New CommandDefinitionTable(2, "OUT", "BIT", 0, "FO_RY80"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "OUT", "BIT", 1, "FO_RY81"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "OUT", "BIT", 2, "FO_RY82"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "OUT", "BIT", 3, "FO_RY83"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "OUT", "BIT", 4, "FO_RY84"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "OUT", "BIT", 5, "FO_RY85"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "OUT", "BIT", 6, "FO_RY86"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "OUT", "BIT", 7, "FO_RY87"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "OUT", "BIT", 8, "FO_RY88"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "OUT", "BIT", 9, "FO_RY89"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "OUT", "BIT", 10, "FO_RY90"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "OUT", "BIT", 11, "FO_RY91"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "OUT", "BIT", 12, "FO_RY92"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "OUT", "BIT", 13, "FO_RY93"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "OUT", "BIT", 14, "FO_RY94"))
            Kotei_cclink.Add(New CommandDefinitionTable(2, "OUT", "BIT", 15, "FO_RY95"))
        End If

        ' The fixed part of process 3 is identical to process 1.
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 0, "FI1"))
        ' Process 3 start index: 200 with neither option, 205 with patterns, 196 with CC-Link
        ' only, and 201 with both. Only the two flags move it. No UP35A check runs before process
        ' 3, and a UT75A build behaves as the no-pattern case.
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 1, "FI2"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 2, "FI38"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 3, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 4, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 5, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 6, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 7, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 8, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 9, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 10, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 11, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 12, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 13, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 14, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 15, "FI3"))
        ' FI4 of process 3 is at offset 16. That is list index 216 with no patterns or CC-Link,
        ' and 221 with patterns.
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 0, "FI4"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 1, "FI5"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 2, "FI6"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 3, "FI7"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 4, "FI8"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 5, "FI9"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 6, "FI10"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 7, "FI11"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 8, "FI12"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 9, "FI13"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 10, "FI14"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 11, "FI15"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 12, "FI16"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 13, "FI17"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 14, "FI18"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 15, "FI19"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 0, "FI20"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 1, "FI21"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 2, "FI22"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 3, "FI23"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 4, "FI24"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 5, "FI25"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 6, "FI26"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 7, "FI27"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 8, "FI28"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 9, "FI29"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 10, "FI30"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 11, "FI31"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 12, "FI32"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 13, "FI33"))
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 14, "FI34"))
        ' FI35 closes the process 3 IN bits at offset 47. In a pattern build without CC-Link it is
        ' list index 252.
        Kotei.Add(New CommandDefinitionTable(3, "IN", "BIT", 15, "FI35"))
        If Not withCClink Then
            ' In that same build FI36 is list index 253 and FI37 is 254, so the IN pattern block
            ' starts at 255.
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "FI36"))
        End If
        Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "FI37"))

        '"FI_RX" COMMAND
        If withCClink Then
            ' Process 3 IN relays take Kotei_cclink indices 64 to 79.
            Kotei_cclink.Add(New CommandDefinitionTable(3, "IN", "BIT", 0, "FI_RX80"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "IN", "BIT", 1, "FI_RX81"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "IN", "BIT", 2, "FI_RX82"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "IN", "BIT", 3, "FI_RX83"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "IN", "BIT", 4, "FI_RX84"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "IN", "BIT", 5, "FI_RX85"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "IN", "BIT", 6, "FI_RX86"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "IN", "BIT", 7, "FI_RX87"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "IN", "BIT", 8, "FI_RX88"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "IN", "BIT", 9, "FI_RX89"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "IN", "BIT", 10, "FI_RX90"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "IN", "BIT", 11, "FI_RX91"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "IN", "BIT", 12, "FI_RX92"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "IN", "BIT", 13, "FI_RX93"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "IN", "BIT", 14, "FI_RX94"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "IN", "BIT", 15, "FI_RX95"))
        End If

        ' Process 3 IN pattern words. In Kotei they follow FI37 directly, because the relay block
        ' above goes to the other list. Count: 25 for UP35A, 42 for other models (SSP2 plus
        ' sixteen words for sets 2 to 5).
        If PatternExist Then
            ' The two selector words come first in every pattern block of processes 3 and 4, on
            ' both the IN and OUT sides.
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PROG_PTNO_SEL"))
            ' Block offsets below are counted from PNO_PROG_PTNO_SEL at 0. For every model,
            ' PNO_PROG_SEGNO_SEL is offset 1 and PNO_PTN_SSP1 is offset 2. In a pattern build
            ' without CC-Link those are list indices 256 and 257.
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PROG_SEGNO_SEL"))
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_SSP1"))
            ' UP35A has no SSP2. Every UP35A check in this method only leaves entries out and
            ' never adds any.
            If Model <> Connection.Models.UP35A Then
                ' PNO_PTN_SSP2 takes offset 3. It pushes PNO_PTN_STC from offset 3 (UP35A) to
                ' offset 4 (other models), and every later entry in the block moves by the same
                ' one place.
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_SSP2"))
            End If
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_STC"))
            ' Set 1 of WZS, WZP, WZM and WT is kept for every model. Sets 2 to 5 follow only when
            ' the model is not UP35A, and the four names of a set always stay together in that
            ' order.
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WZS1"))
            ' Set 1 starts after STC: WZS1 is offset 5 for other models and 4 for UP35A, with
            ' WZP1, WZM1 and WT1 following one place each. For other models, set n starts at
            ' offset 4n + 1, so WZS5 is offset 21 and WT5 is offset 24.
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WZP1"))
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WZM1"))
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WT1"))
            If Model <> Connection.Models.UP35A Then
                ' These sixteen words, sets 2 to 5 at four per set, make up most of the 17-word
                ' gap between the UP35A and other-model IN blocks. The remaining word is SSP2.
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WZS2"))
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WZP2"))
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WZM2"))
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WT2"))
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WZS3"))
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WZP3"))
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WZM3"))
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WT3"))
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WZS4"))
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WZP4"))
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WZM4"))
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WT4"))
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WZS5"))
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WZP5"))
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WZM5"))
                Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_WT5"))
            End If
            ' RCY, RST and RED follow the last WT set for every model, so their offset in the
            ' block depends on whether sets 2 to 5 were added.
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_RCY"))
            ' PNO_PTN_RCY is offset 25 for other models and 8 for UP35A. RST follows at 26 or 9,
            ' and RED at 27 or 10.
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_RST"))
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_RED"))
            ' Two word entries named FI3 sit between PNO_PTN_RED and PNO_PTN_PNAME. Word entries
            ' carry 255 rather than a position of their own, so removing these would move every
            ' later entry of this block two places up the list.
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "FI3"))
            ' The two FI3 word entries are offsets 28 and 29 for other models, and 11 and 12 for
            ' UP35A. They share the name FI3 with the bit filler but carry WORD and 255.
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "FI3"))
            ' PNO_PTN_PNAME is eleven separate entries with the same name. The count, not the
            ' name, sets how many words it takes in the list, so all eleven lines must stay.
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_PNAME"))
            ' PNO_PTN_PNAME fills offsets 30 to 40 for other models and 13 to 23 for UP35A. A
            ' search by this name within one side of process 3 finds eleven matches, so only the
            ' place in the list tells the copies apart.
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_PNAME"))
            ' The eleventh PNO_PTN_PNAME is offset 40 or 23. So PNO_PROG_PTN_ERR ends the block at
            ' offset 41 or 24, which matches the block counts of 42 and 25.
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PTN_PNAME"))
            ' Last entry of the IN block. The matching OUT block ends at the final PNO_PTN_PNAME
            ' instead.
            Kotei.Add(New CommandDefinitionTable(3, "IN", "WORD", 255, "PNO_PROG_PTN_ERR"))
        End If
        ' Process 3 OUT bits, unchanged from process 1. The OUT pattern block is written after the
        ' relay bits in the source, but in Kotei it lands straight after FO35.
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 0, "FO1"))
        ' Process 3 OUT start index with patterns and no CC-Link: 297 for other models (255 plus
        ' the 42 IN pattern words), and 280 for UP35A (255 plus 25).
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 1, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 2, "FO36"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 3, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 4, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 5, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 6, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 7, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 8, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 9, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 10, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 11, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 12, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 13, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 14, "FI3"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 15, "FI3"))
        ' FO2 opens the second OUT run at offset 16 from FO1. In the other-model pattern build
        ' that is list index 313.
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 0, "FO2"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 1, "FO3"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 2, "FO4"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 3, "FO5"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 4, "FO6"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 5, "FO7"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 6, "FO8"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 7, "FO9"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 8, "FO10"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 9, "FO11"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 10, "FO12"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 11, "FO13"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 12, "FO14"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 13, "FO15"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 14, "FO16"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 15, "FO17"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 0, "FO18"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 1, "FO19"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 2, "FO20"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 3, "FO21"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 4, "FO22"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 5, "FO23"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 6, "FO24"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 7, "FO25"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 8, "FO26"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 9, "FO27"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 10, "FO28"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 11, "FO29"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 12, "FO30"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 13, "FO31"))
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 14, "FO32"))
        ' FO33 at offset 47 is list index 344 in the other-model pattern build without CC-Link.
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "BIT", 15, "FO33"))
        If Not withCClink Then
            ' In that build FO34 is 345 and FO35 is 346, so the OUT pattern words start at 347.
            ' For UP35A the same three figures are 328, 329 and 330.
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "FO34"))
        End If
        Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "FO35"))

        '"FO_RY" COMMAND
        If withCClink Then
            ' Process 3 OUT relays take Kotei_cclink indices 80 to 95.
            Kotei_cclink.Add(New CommandDefinitionTable(3, "OUT", "BIT", 0, "FO_RY80"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "OUT", "BIT", 1, "FO_RY81"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "OUT", "BIT", 2, "FO_RY82"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "OUT", "BIT", 3, "FO_RY83"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "OUT", "BIT", 4, "FO_RY84"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "OUT", "BIT", 5, "FO_RY85"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "OUT", "BIT", 6, "FO_RY86"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "OUT", "BIT", 7, "FO_RY87"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "OUT", "BIT", 8, "FO_RY88"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "OUT", "BIT", 9, "FO_RY89"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "OUT", "BIT", 10, "FO_RY90"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "OUT", "BIT", 11, "FO_RY91"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "OUT", "BIT", 12, "FO_RY92"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "OUT", "BIT", 13, "FO_RY93"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "OUT", "BIT", 14, "FO_RY94"))
            Kotei_cclink.Add(New CommandDefinitionTable(3, "OUT", "BIT", 15, "FO_RY95"))
        End If

        ' The OUT pattern block matches the IN one entry for entry except for PNO_PROG_PTN_ERR: 24
        ' entries for UP35A, 41 otherwise.
        If PatternExist Then
            ' Offsets in this block run exactly as on the IN side up to the last PNO_PTN_PNAME.
            ' PNO_PROG_PTNO_SEL is at 0, the SSP and STC words come next, then the WZ sets, so one
            ' offset table serves both sides.
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PROG_PTNO_SEL"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PROG_SEGNO_SEL"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_SSP1"))
            ' PNO_PTN_SSP2 sits at offset 3 for other models only. The same one-place shift for
            ' UP35A carries through the rest of the OUT block.
            If Model <> Connection.Models.UP35A Then
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_SSP2"))
            End If
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_STC"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WZS1"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WZP1"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WZM1"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WT1"))
            ' Sets 2 to 5 on the OUT side take offsets 9 to 24 for other models and are absent for
            ' UP35A. This keeps both sides the same length up to PNO_PTN_RCY.
            If Model <> Connection.Models.UP35A Then
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WZS2"))
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WZP2"))
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WZM2"))
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WT2"))
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WZS3"))
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WZP3"))
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WZM3"))
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WT3"))
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WZS4"))
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WZP4"))
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WZM4"))
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WT4"))
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WZS5"))
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WZP5"))
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WZM5"))
                Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_WT5"))
            End If
            ' PNO_PTN_RCY, RST and RED take offsets 25 to 27, or 8 to 10 for UP35A, the same as on
            ' the IN side.
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_RCY"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_RST"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_RED"))
            ' The same two FI3 word entries as on the IN side, so PNO_PTN_PNAME starts at the same
            ' offset in both blocks.
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "FI3"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "FI3"))
            ' PNO_PTN_PNAME again takes eleven entries, at offsets 30 to 40 or 13 to 23.
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_PNAME"))
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_PNAME"))
            ' This final PNO_PTN_PNAME is the last entry of process 3. It is list index 387 in the
            ' other-model pattern build without CC-Link (347 + 40), and 353 for UP35A (330 + 23).
            Kotei.Add(New CommandDefinitionTable(3, "OUT", "WORD", 255, "PNO_PTN_PNAME"))
        End If

        ' The fixed part of process 4 is identical to process 1.
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 0, "FI1"))
        ' Process 4 start index: 300 with neither option, 294 with CC-Link only, 388 with patterns
        ' on another model, 354 with patterns on UP35A, and 382 with patterns on another model
        ' under CC-Link.
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 1, "FI2"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 2, "FI38"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 3, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 4, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 5, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 6, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 7, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 8, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 9, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 10, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 11, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 12, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 13, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 14, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 15, "FI3"))
        ' FI4 of process 4 is at offset 16, which is list index 316 with neither option.
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 0, "FI4"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 1, "FI5"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 2, "FI6"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 3, "FI7"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 4, "FI8"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 5, "FI9"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 6, "FI10"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 7, "FI11"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 8, "FI12"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 9, "FI13"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 10, "FI14"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 11, "FI15"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 12, "FI16"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 13, "FI17"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 14, "FI18"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 15, "FI19"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 0, "FI20"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 1, "FI21"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 2, "FI22"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 3, "FI23"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 4, "FI24"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 5, "FI25"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 6, "FI26"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 7, "FI27"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 8, "FI28"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 9, "FI29"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 10, "FI30"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 11, "FI31"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 12, "FI32"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 13, "FI33"))
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 14, "FI34"))
        ' FI35 is at offset 47. That is list index 347 with neither option and 435 with patterns
        ' on another model.
        Kotei.Add(New CommandDefinitionTable(4, "IN", "BIT", 15, "FI35"))
        If Not withCClink Then
            ' In the other-model pattern build without CC-Link, FI36 is 436 and FI37 is 437, so
            ' the IN pattern block starts at 438.
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "FI36"))
        End If
        Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "FI37"))

        '"FI_RX" COMMAND
        If withCClink Then
            ' Process 4 IN relays take Kotei_cclink indices 96 to 111.
            Kotei_cclink.Add(New CommandDefinitionTable(4, "IN", "BIT", 0, "FI_RX80"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "IN", "BIT", 1, "FI_RX81"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "IN", "BIT", 2, "FI_RX82"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "IN", "BIT", 3, "FI_RX83"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "IN", "BIT", 4, "FI_RX84"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "IN", "BIT", 5, "FI_RX85"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "IN", "BIT", 6, "FI_RX86"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "IN", "BIT", 7, "FI_RX87"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "IN", "BIT", 8, "FI_RX88"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "IN", "BIT", 9, "FI_RX89"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "IN", "BIT", 10, "FI_RX90"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "IN", "BIT", 11, "FI_RX91"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "IN", "BIT", 12, "FI_RX92"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "IN", "BIT", 13, "FI_RX93"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "IN", "BIT", 14, "FI_RX94"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "IN", "BIT", 15, "FI_RX95"))
        End If

        ' Process 4 IN pattern words use PNO_SEG names after the two selectors. Count: 24 for
        ' UP35A, 73 otherwise. UP35A drops TSP2, PTY and PEV 3 to 8, and TSC, TON and TOF 5 to 16.
        If PatternExist Then
            ' Offsets in this block are counted from PNO_PROG_PTNO_SEL at 0. Unlike process 3,
            ' there are no SSP, STC, WZ or PNAME entries and no FI3 word padding. Every word after
            ' the two selectors is a PNO_SEG name.
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_PROG_PTNO_SEL"))
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_PROG_SEGNO_SEL"))
            ' TSP is kept for every model; TSP2 directly after it only for models other than
            ' UP35A.
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSP"))
            ' PNO_SEG_TSP is offset 2 for every model. TSP2 takes offset 3 for other models,
            ' moving everything after it one place compared with UP35A.
            If Model <> Connection.Models.UP35A Then
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSP2"))
            End If
            ' PNO_SEG_TIME, TMRT, P_PID and JC take offsets 4 to 7 for other models and 3 to 6 for
            ' UP35A.
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TIME"))
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TMRT"))
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_P_PID"))
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_JC"))
            ' PTY and PEV come in pairs numbered 1 to 8, always PTY first. UP35A keeps only pairs
            ' 1 and 2.
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_PTY1"))
            ' For other models, pair n sits at offset 2n + 6 (PTY) and 2n + 7 (PEV), so PEV1 is 9
            ' and PEV8 is 23. For UP35A subtract 1, giving PTY1 at 7 and PEV2 at 10.
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_PEV1"))
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_PTY2"))
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_PEV2"))
            If Model <> Connection.Models.UP35A Then
                ' Pairs 3 to 8 add twelve words, at offsets 12 to 23. Together with TSP2 and
                ' triples 5 to 16 they make up the 49-word gap between the 73 and 24 counts (1 +
                ' 12 + 36).
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_PTY3"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_PEV3"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_PTY4"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_PEV4"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_PTY5"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_PEV5"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_PTY6"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_PEV6"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_PTY7"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_PEV7"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_PTY8"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_PEV8"))
            End If

            ' TSC, TON and TOF come in triples numbered 1 to 16, always in that order. UP35A keeps
            ' only triples 1 to 4, so 12 words here against 48 for other models.
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSC1"))
            ' Triple n starts at offset 3n + 21 for other models and 3n + 8 for UP35A. So TSC1 is
            ' 24 or 11, TON1 is 25 or 12, TOF1 is 26 or 13, and TOF4 is 35 or 22.
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TON1"))
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TOF1"))
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSC2"))
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TON2"))
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TOF2"))
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSC3"))
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TON3"))
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TOF3"))
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSC4"))
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TON4"))
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TOF4"))
            If Model <> Connection.Models.UP35A Then
                ' Triples 5 to 16 are 36 words at offsets 36 to 71, left out for UP35A. Within
                ' each number they run TSC, TON, TOF, the same order as in the OUT block.
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSC5"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TON5"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TOF5"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSC6"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TON6"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TOF6"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSC7"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TON7"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TOF7"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSC8"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TON8"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TOF8"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSC9"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TON9"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TOF9"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSC10"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TON10"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TOF10"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSC11"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TON11"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TOF11"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSC12"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TON12"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TOF12"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSC13"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TON13"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TOF13"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSC14"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TON14"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TOF14"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSC15"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TON15"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TOF15"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TSC16"))
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TON16"))
                ' PNO_SEG_TOF16 is offset 71. In the other-model pattern build without CC-Link
                ' that is list index 509 (438 + 71), so PNO_PROG_PTN_ERR follows at 510.
                Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_SEG_TOF16"))
            End If

            ' Closing entry of the process 4 IN block, after the last TOF, whichever model is in
            ' use.
            Kotei.Add(New CommandDefinitionTable(4, "IN", "WORD", 255, "PNO_PROG_PTN_ERR"))
        End If

        ' Process 4 OUT bits, same as process 1.
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 0, "FO1"))
        ' Process 4 OUT start index: 350 with neither option, 511 in the other-model pattern build
        ' without CC-Link, and 428 for UP35A with patterns and no CC-Link.
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 1, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 2, "FO36"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 3, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 4, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 5, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 6, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 7, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 8, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 9, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 10, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 11, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 12, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 13, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 14, "FI3"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 15, "FI3"))
        ' FO2 is at offset 16 from FO1, which is list index 527 in the other-model pattern build
        ' without CC-Link.
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 0, "FO2"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 1, "FO3"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 2, "FO4"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 3, "FO5"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 4, "FO6"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 5, "FO7"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 6, "FO8"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 7, "FO9"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 8, "FO10"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 9, "FO11"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 10, "FO12"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 11, "FO13"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 12, "FO14"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 13, "FO15"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 14, "FO16"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 15, "FO17"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 0, "FO18"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 1, "FO19"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 2, "FO20"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 3, "FO21"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 4, "FO22"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 5, "FO23"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 6, "FO24"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 7, "FO25"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 8, "FO26"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 9, "FO27"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 10, "FO28"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 11, "FO29"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 12, "FO30"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 13, "FO31"))
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 14, "FO32"))
        ' FO33 is at offset 47, list index 558 in the other-model pattern build without CC-Link.
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "BIT", 15, "FO33"))
        If Not withCClink Then
            ' In that build FO34 is at 559 and FO35 at 560. With neither option they are 398 and
            ' 399, which makes 400 the full count.
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "FO34"))
        End If
        Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "FO35"))

        '"FO_RY" COMMAND
        If withCClink Then
            ' Process 4 OUT relays take Kotei_cclink indices 112 to 127, the last 16 of its 128
            ' entries under CC-Link.
            Kotei_cclink.Add(New CommandDefinitionTable(4, "OUT", "BIT", 0, "FO_RY80"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "OUT", "BIT", 1, "FO_RY81"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "OUT", "BIT", 2, "FO_RY82"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "OUT", "BIT", 3, "FO_RY83"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "OUT", "BIT", 4, "FO_RY84"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "OUT", "BIT", 5, "FO_RY85"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "OUT", "BIT", 6, "FO_RY86"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "OUT", "BIT", 7, "FO_RY87"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "OUT", "BIT", 8, "FO_RY88"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "OUT", "BIT", 9, "FO_RY89"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "OUT", "BIT", 10, "FO_RY90"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "OUT", "BIT", 11, "FO_RY91"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "OUT", "BIT", 12, "FO_RY92"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "OUT", "BIT", 13, "FO_RY93"))
            Kotei_cclink.Add(New CommandDefinitionTable(4, "OUT", "BIT", 14, "FO_RY94"))
            ' FO_RY95 of process 4 is the last Kotei_cclink entry of the whole build, at index
            ' 127.
            Kotei_cclink.Add(New CommandDefinitionTable(4, "OUT", "BIT", 15, "FO_RY95"))
        End If

        ' OUT counterpart of the process 4 block: 23 entries for UP35A, 72 otherwise, because
        ' PNO_PROG_PTN_ERR is not added here.
        If PatternExist Then
            ' The process 4 OUT pattern block starts at list index 561 in the other-model build
            ' without CC-Link, and at 478 for UP35A. Offsets from PNO_PROG_PTNO_SEL follow the IN
            ' block table.
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_PROG_PTNO_SEL"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_PROG_SEGNO_SEL"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSP"))
            ' TSP2 sits at offset 3 for other models only, as on the IN side.
            If Model <> Connection.Models.UP35A Then
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSP2"))
            End If
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TIME"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TMRT"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_P_PID"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_JC"))
            ' PTY1 to PEV2 fill offsets 8 to 11 for other models and 7 to 10 for UP35A.
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_PTY1"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_PEV1"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_PTY2"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_PEV2"))
            ' The same UP35A cut as on the IN side: pairs 3 to 8 are left out, so both sides keep
            ' equal PTY and PEV counts.
            If Model <> Connection.Models.UP35A Then
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_PTY3"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_PEV3"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_PTY4"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_PEV4"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_PTY5"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_PEV5"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_PTY6"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_PEV6"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_PTY7"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_PEV7"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_PTY8"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_PEV8"))
            End If

            ' Triples 1 to 4 are kept for every model, at offsets 24 to 35 for other models and 11
            ' to 22 for UP35A.
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSC1"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TON1"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TOF1"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSC2"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TON2"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TOF2"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSC3"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TON3"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TOF3"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSC4"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TON4"))
            Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TOF4"))
            ' Triples 5 to 16 match the IN block, so the OUT list ends at PNO_SEG_TOF16 for other
            ' models and at PNO_SEG_TOF4 for UP35A.
            If Model <> Connection.Models.UP35A Then
                ' TSC5 starts at offset 36, and each later triple adds three, so TSC16 is offset
                ' 69.
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSC5"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TON5"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TOF5"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSC6"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TON6"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TOF6"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSC7"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TON7"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TOF7"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSC8"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TON8"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TOF8"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSC9"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TON9"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TOF9"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSC10"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TON10"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TOF10"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSC11"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TON11"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TOF11"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSC12"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TON12"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TOF12"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSC13"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TON13"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TOF13"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSC14"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TON14"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TOF14"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSC15"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TON15"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TOF15"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TSC16"))
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TON16"))
                ' PNO_SEG_TOF16 is offset 71 of this block and the final Kotei entry in a
                ' non-UP35A pattern build. It is list index 632 of 633 without CC-Link, and 624 of
                ' 625 with it. For UP35A the list instead ends at PNO_SEG_TOF4, index 500 of 501.
                Kotei.Add(New CommandDefinitionTable(4, "OUT", "WORD", 255, "PNO_SEG_TOF16"))
            End If

        End If
    End Sub
End Module
