''' <summary>
''' The process numbers the server answers. 51, 63 and 147 are also sent as raw numbers
''' (segment assignment, segment removal, network logo); 50, 119 and 120 are treated specially by
''' the WCF client and not used here.
''' </summary>
Public Class ServerObject

    ''' <summary>
    ''' Each member is the process number handed to the comm object as procNo. SipServerComm's
    ''' SimpleInterface logs it as name plus number, for example execSearch(1). The numbers have
    ''' gaps, and member order is not numeric order.
    ''' </summary>
    Public Enum Type As Long
        execSearch = 1
        execPatNoSearch = 2
        execPatNoSearchOptExt = 3
        searchMore = 4
        SBODbSearchMore = 5
        compResLst = 6
        compareSets = 7
        supCitResults = 8
        SearchString = 9
        getWordListFromSearchField = 10
        getMemIdsFromResSets = 11
        uploadMemListFormSvrCreateXML = 12
        uploadMemList = 13
        SBOUploadPatents = 14
        orderfampre = 15
        documentdetail = 16
        pattextClmDsc = 17
        downloadCSV = 18
        stRtfDoc = 19
        readSegmentList = 20
        getSegmentInfo = 21
        setSegmentInfo = 22
        extTabFromSeg = 23
        getUsrIdsFromNames = 24
        getUsrThatHasPublication = 25
        CHANGE_RST_PMS = 26
        ADD_RST_USER = 27
        searchHistory = 28
        InGetSgtTree = 29
        InGetPatLstFromSgt = 30
        InAddSgtTree = 31
        InDelSgtTree = 32
        InNtfyOnSgtAss = 33
        InSgtDetail = 34
        InGetAdminInfo = 35
        SBOChangePw = 36
        SBOUserOptions = 37
        UserAss = 38
        InAddFldNew = 39
        InEvaluation2 = 40
        SBODocumentLink = 41
        Process_ExecuteRequests = 42
        AllDocCmt = 43
        NetCmt = 44
        AllAddField = 45
        inAdditionalfieldValue = 46
        inDocComment = 47
        ''' <summary>
        ''' These three are declared between 47 and 48 but carry 51, 63 and 147. Casting a raw Long
        ''' to Type, as ExecuteProcessINav does, yields these members for those numbers.
        ''' </summary>
        assignMemsToSegment = 51
        removeFamsFromSegment = 63
        networkLogo = 147
        SBOMemStat = 48
        SBOFamComment = 49
        SBOFullText = 52
        SBONetworkOptions = 53
        ''' <summary>
        ''' Numbers 54 to 69 have no member. A cast of such a number still succeeds, but ToString
        ''' then logs the bare number.
        ''' </summary>
        SBODocData = 70
        SBODocPages = 71
        SBOAnalyse = 72
        SBOApplicantTerms = 73
        SBOResultSet = 80
    End Enum

End Class
