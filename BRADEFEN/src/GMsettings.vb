' Holds the program's option settings as one editable object, mapping each typed property onto a
' slot of an Options record: the text slots AuxS1/AuxS2 with their boolean twins bAuxS1/bAuxS2,
' the integers AuxL1/AuxL2 and the dates AuxDate1/AuxDate2. The records fall into four groups
' (standard, per-user, per-workstation and end-of-day), and each group has a Get… method that
' loads it, a Save… method that writes it back and a Have… flag that is set once it has been
' loaded. Most setters compare before writing and call DataStateChanged(Modified) only on a real
' change, while each Get… and Save… method ends by calling DataStateChanged(Unchanged), so one
' state covers all four groups together. A group's Get… must run before any property backed by its
' records is read or set, because the Options fields start as Nothing. Validation messages go
' through ValidationInstance under string keys named after the property.
Imports GMIIdac

Public Class GMsettings
    Inherits GMBObase
    ''' <summary>
    ''' Three text pairs are written into the AuxS text slots next to the boolean twins. Each setter
    ''' uses one fixed pair, so changing which constant a setter uses changes the text that is
    ''' persisted for that setting.
    ''' </summary>
    Private Const cYes As String = "Yes"
    Private Const cNo As String = "No"
    Private Const cOn As String = "On"
    Private Const cOff As String = "Off"
    Private Const cY As String = "Y"
    Private Const cN As String = "N"

    ''' <summary>
    ''' Each flag is set True at the end of the matching Get… method and is not cleared anywhere in
    ''' this class. Callers use the flags to tell which groups have already been loaded.
    ''' </summary>
    Private _HaveStandardSettings As Boolean = False
    Private _HaveUserSttings As Boolean = False
    Private _HaveWorkstationSettings As Boolean = False
    Private _HaveEODSettings As Boolean = False

    ''' <summary>
    ''' Each Options field stays Nothing until its group's Get… method replaces it with the record
    ''' returned by Options.Create. Reading or setting a property before that dereferences Nothing
    ''' and throws a NullReferenceException.
    ''' </summary>
    Private _BusDate As Options = Nothing
    Private _EnqRank As Options = Nothing
    Private _ResMan As Options = Nothing
    Private _MaxScreen As Options = Nothing
    Private _HolderSeq As Options = Nothing
    Private _RateGroups As Options = Nothing
    Private _Refunds As Options = Nothing
    Private _LRefunds As Options = Nothing
    Private _Accom As Options = Nothing
    Private _Banking As Options = Nothing
    Private _DualRate As Options = Nothing
    Private _HouseKeeping As Options = Nothing
    Private _ConfLoc As Options = Nothing
    Private _FlexRate As Options = Nothing
    Private _LFlexRate As Options = Nothing
    Private _EnforceAdd As Options = Nothing
    Private _Agents As Options = Nothing
    Private _GroupID As Options = Nothing
    Private _VATno As Options = Nothing
    Private _PayRefund As Options = Nothing
    Private _AccountAdd As Options = Nothing
    Private _ADSL As Options = Nothing
    Private _Afternoon As Options = Nothing
    Private _AgentRR As Options = Nothing
    Private _AllDay As Options = Nothing
    Private _AutoPost As Options = Nothing
    Private _AutoSplit As Options = Nothing
    Private _BlockRoom As Options = Nothing
    Private _Budget As Options = Nothing
    Private _Bulk As Options = Nothing
    Private _CancReas As Options = Nothing
    Private _CRES As Options = Nothing
    Private _Enquiry As Options = Nothing
    Private _EODwarn As Options = Nothing
    Private _ERes As Options = Nothing
    Private _Evening As Options = Nothing
    Private _Franch As Options = Nothing
    Private _GLcode As Options = Nothing
    Private _GrpProfile As Options = Nothing
    Private _GuestHist As Options = Nothing
    Private _GuestList As Options = Nothing
    Private _HideBill As Options = Nothing
    Private _LinkRooms As Options = Nothing
    Private _LocalBase As Options = Nothing
    Private _LookType As Options = Nothing
    Private _Loyalty As Options = Nothing
    Private _MCurr As Options = Nothing
    Private _MonthTot As Options = Nothing
    Private _Morning As Options = Nothing
    Private _Motive As Options = Nothing
    Private _MultiAinv As Options = Nothing
    Private _MultiGinv As Options = Nothing
    Private _NBridge1 As Options = Nothing
    Private _NoName As Options = Nothing
    Private _Optimise As Options = Nothing
    Private _PCenviron As Options = Nothing
    Private _PerPerson As Options = Nothing
    Private _PerPerson2 As Options = Nothing
    Private _PostCodes As Options = Nothing
    Private _PrePrintIn As Options = Nothing
    Private _PrePrtConf As Options = Nothing
    Private _PreVAT As Options = Nothing
    Private _ProfAgnt As Options = Nothing
    Private _QuestionRR As Options = Nothing
    Private _RandomRoom As Options = Nothing
    Private _RateEX As Options = Nothing
    Private _RatePerDay As Options = Nothing
    Private _RateWiz As Options = Nothing
    Private _RateWizRND As Options = Nothing
    Private _RegA4 As Options = Nothing
    Private _RegA5 As Options = Nothing
    Private _ResGroup As Options = Nothing
    Private _RoomSwap As Options = Nothing
    Private _Segment As Options = Nothing
    Private _SmokeStat As Options = Nothing
    Private _Timeshare As Options = Nothing
    Private _UseDept As Options = Nothing
    Private _UserAtt As Options = Nothing
    Private _ValSleep As Options = Nothing
    Private _WeekStart As Options = Nothing
    Private _WeekTot As Options = Nothing
    Private _YearStart As Options = Nothing
    Private _YearTot As Options = Nothing
    Private _CardLock As Options = Nothing
    Private _CardLock1 As Options = Nothing
    Private _CardLock2 As Options = Nothing
    Private _Conf As Options = Nothing
    Private _ConfRoom As Options = Nothing
    Private _InclComp As Options = Nothing
    Private _InclCompPr As Options = Nothing
    Private _InclUna As Options = Nothing
    Private _InclUnaPr As Options = Nothing
    Private _MealV As Options = Nothing
    Private _PABX As Options = Nothing
    Private _PABXkeep As Options = Nothing
    ''' <summary>
    ''' Six slots are allocated, but GetStandardSettings and SaveStandardSettings use indexes 0 to 4
    ''' only. The same range is used by the five RateGroupN wrapper properties and by the 0 To 4
    ''' validation loops.
    ''' </summary>
    Private _RateGroup As Options() = New Options(5) {}
    Private _AccEntry As Options = Nothing
    Private _RateFollow As Options = Nothing

    ''' <summary>
    ''' This is the only per-user record. GetUserSettings creates it with the hotel user name as an
    ''' extra key.
    ''' </summary>
    Private _Email As Options = Nothing

    ''' <summary>
    ''' In the workstation group, the …P records and CustomInv1/CustomInv2 are created with the
    ''' workstation name as an extra key. CustomCon, CustomPFI, CustomReg, CustomStm and CustomStmA
    ''' are created by name alone.
    ''' </summary>
    Private _CustomCon As Options = Nothing
    Private _CustomConP As Options = Nothing
    Private _CustomInv1 As Options = Nothing
    Private _CustomInv2 As Options = Nothing
    Private _CustomInvP As Options = Nothing
    Private _CustomPFI As Options = Nothing
    Private _CustomPFIP As Options = Nothing
    Private _CustomReg As Options = Nothing
    Private _CustomRegP As Options = Nothing
    Private _CustomStm As Options = Nothing
    Private _CustomStmA As Options = Nothing
    Private _CustomStmP As Options = Nothing

    ''' <summary>
    ''' Seven slots are allocated, and GetEODSettings fills indexes 0 to 5 from records numbered 1
    ''' to 6, so slot i holds schedule number i + 1. _DayTot is declared here but is loaded and
    ''' saved with the standard group.
    ''' </summary>
    Private _BackSched As Options() = New Options(6) {}
    Private _Backup As Options = Nothing
    Private _DayTot As Options = Nothing
    Private _EODemail As Options = Nothing
    Private _EODtime As Options = Nothing

#Region "General Settings - Standard Settings"
    ''' <summary>
    ''' Only AuxDate1 is read back. The setter also keeps four derived copies of the business date
    ''' in the same record, and it rewrites all of them whenever the date changes, so the copies
    ''' never lag behind AuxDate1.
    ''' </summary>
    Public Property BusDate() As Date
        Get
            Return _BusDate.AuxDate1
        End Get
        Set(ByVal value As Date)
            ' When the date is unchanged, nothing happens: not even the validation message under
            ' "BusDate" is cleared.
            If _BusDate.AuxDate1 <> value Then
                Dim ValidationValueName As String = "BusDate"
                '******************************************************************************
                ' run required field validations
                '******************************************************************************
                ValidationInstance.ValidationClear(ValidationValueName)

                '******************************************************************************
                '    Default set calls
                '******************************************************************************
                _BusDate.AuxDate1 = value
                ' AuxDate2 and AuxS2 both hold the previous day. AddDays crosses month and year
                ' ends, so the first day of a month yields the last day of the month before.
                _BusDate.AuxDate2 = value.AddDays(-1)
                ' In a custom .NET date pattern, the / character is the culture's date separator.
                ' The stored text therefore follows the current culture rather than always
                ' containing a slash.
                _BusDate.AuxS1 = value.ToString("yyyy/MM/dd")
                _BusDate.AuxS2 = value.AddDays(-1).ToString("yyyy/MM/dd")
                ' Converting yyyyMM to an integer gives year × 100 + month, so month 3 of year Y
                ' becomes Y·100 + 3. For the first day of a month, this value reflects the new
                ' month while AuxDate2 still falls in the previous one.
                _BusDate.AuxL1 = CInt(value.ToString("yyyyMM"))
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Shows the usual boolean pattern: bAuxS1 is the value read back, and AuxS1 carries the same
    ''' choice as Yes/No text. The setter updates both together so they cannot disagree after a set.
    ''' </summary>
    Public Property EnqRank() As Boolean
        Get
            Return _EnqRank.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            ' Comparing with the boolean twin first means that assigning the same value again
            ' neither rewrites the text nor raises the Modified state.
            If _EnqRank.bAuxS1 <> value Then
                _EnqRank.bAuxS1 = value
                If value = True Then
                    _EnqRank.AuxS1 = cYes
                Else
                    _EnqRank.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backed by the record that GetStandardSettings loads under the key "ResMandit". The stored
    ''' text is Yes/No.
    ''' </summary>
    Public Property ResMan() As Boolean
        Get
            Return _ResMan.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _ResMan.bAuxS1 <> value Then
                _ResMan.bAuxS1 = value
                If value = True Then
                    _ResMan.AuxS1 = cYes
                Else
                    _ResMan.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backed by the record loaded under "MaxScreens", with Yes/No text in AuxS1.
    ''' </summary>
    Public Property MaxScreen() As Boolean
        Get
            Return _MaxScreen.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _MaxScreen.bAuxS1 <> value Then
                _MaxScreen.bAuxS1 = value
                If value = True Then
                    _MaxScreen.AuxS1 = cYes
                Else
                    _MaxScreen.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses the On/Off pair rather than Yes/No, so the persisted text of this record is On or Off.
    ''' </summary>
    Public Property HolderSeq() As Boolean
        Get
            Return _HolderSeq.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _HolderSeq.bAuxS1 <> value Then
                _HolderSeq.bAuxS1 = value
                If value = True Then
                    _HolderSeq.AuxS1 = cOn
                Else
                    _HolderSeq.AuxS1 = cOff
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Turning this switch off also resets HideRRG to False. Turning it on leaves HideRRG as it
    ''' was.
    ''' </summary>
    Public Property RateGroups() As Boolean
        Get
            Return _RateGroups.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _RateGroups.bAuxS1 <> value Then
                _RateGroups.bAuxS1 = value
                If value = True Then
                    _RateGroups.AuxS1 = cOn
                Else
                    _RateGroups.AuxS1 = cOff
                    ' Assigned through the HideRRG property rather than the field, so HideRRG's
                    ' own change check and Modified call run. By this point bAuxS1 already holds
                    ' False.
                    HideRRG = False
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Shares the RateGroups record, using the second slot pair (bAuxS2/AuxS2) with On/Off text.
    ''' Setting it True does not look at the RateGroups switch.
    ''' </summary>
    Public Property HideRRG() As Boolean
        Get
            Return _RateGroups.bAuxS2
        End Get
        Set(ByVal value As Boolean)
            If _RateGroups.bAuxS2 <> value Then
                _RateGroups.bAuxS2 = value
                If value = True Then
                    _RateGroups.AuxS2 = cOn
                Else
                    _RateGroups.AuxS2 = cOff
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses On/Off text in AuxS1. The access level for the same record is kept in AuxL1.
    ''' </summary>
    Public Property Refunds() As Boolean
        Get
            Return _Refunds.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _Refunds.bAuxS1 <> value Then
                _Refunds.bAuxS1 = value
                If value = True Then
                    _Refunds.AuxS1 = cOn
                Else
                    _Refunds.AuxS1 = cOff
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The integer lives in AuxL1 of the Refunds record and is stored as given. No validation key
    ''' is cleared or checked for it.
    ''' </summary>
    Public Property Refunds_AccessLevel() As Integer
        Get
            Return _Refunds.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _Refunds.AuxL1 <> value Then
                _Refunds.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses On/Off text, with its access level kept alongside in AuxL1.
    ''' </summary>
    Public Property Accom() As Boolean
        Get
            Return _Accom.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _Accom.bAuxS1 <> value Then
                _Accom.bAuxS1 = value
                If value = True Then
                    _Accom.AuxS1 = cOn
                Else
                    _Accom.AuxS1 = cOff
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stores the integer in AuxL1 of the Accom record with no range call, unlike
    ''' FlexRate_AccessLevel.
    ''' </summary>
    Public Property Accom_AccessLevel() As Integer
        Get
            Return _Accom.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _Accom.AuxL1 <> value Then
                _Accom.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses On/Off text in AuxS1 of the Banking record.
    ''' </summary>
    Public Property Banking() As Boolean
        Get
            Return _Banking.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _Banking.bAuxS1 <> value Then
                _Banking.bAuxS1 = value
                If value = True Then
                    _Banking.AuxS1 = cOn
                Else
                    _Banking.AuxS1 = cOff
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses the single letters Y/N rather than whole words.
    ''' </summary>
    Public Property DualRate() As Boolean
        Get
            Return _DualRate.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _DualRate.bAuxS1 <> value Then
                _DualRate.bAuxS1 = value
                If value = True Then
                    _DualRate.AuxS1 = cY
                Else
                    _DualRate.AuxS1 = cN
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backed by the record loaded under "HouseKeep", storing Y/N letters.
    ''' </summary>
    Public Property HouseKeeping() As Boolean
        Get
            Return _HouseKeeping.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _HouseKeeping.bAuxS1 <> value Then
                _HouseKeeping.bAuxS1 = value
                If value = True Then
                    _HouseKeeping.AuxS1 = cY
                Else
                    _HouseKeeping.AuxS1 = cN
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the ConfLoc record.
    ''' </summary>
    Public Property ConfLoc() As Boolean
        Get
            Return _ConfLoc.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _ConfLoc.bAuxS1 <> value Then
                _ConfLoc.bAuxS1 = value
                If value = True Then
                    _ConfLoc.AuxS1 = cYes
                Else
                    _ConfLoc.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The FlexRate record holds this switch in its first slot pair and the access level in AuxL1.
    ''' </summary>
    Public Property FlexRate() As Boolean
        Get
            Return _FlexRate.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _FlexRate.bAuxS1 <> value Then
                _FlexRate.bAuxS1 = value
                If value = True Then
                    _FlexRate.AuxS1 = cYes
                Else
                    _FlexRate.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The level is range checked against 1 to 4 under the key "FlexRate_AccessLevel". Any earlier
    ''' message for that key is cleared first, so only the result of the latest assignment remains.
    ''' </summary>
    Public Property FlexRate_AccessLevel() As Integer
        Get
            Return _FlexRate.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _FlexRate.AuxL1 <> value Then
                Dim ValidationValueName As String = "FlexRate_AccessLevel"
                '******************************************************************************
                ' run required field validations
                '******************************************************************************
                ValidationInstance.ValidationClear(ValidationValueName)

                '******************************************************************************
                ' range validation
                '******************************************************************************
                ValidationInstance.ValidationRangeValue(ValidationValueName, value, 1, 4)

                ' The store follows the range call directly and nothing here branches on the
                ' outcome of that check, so a value such as 7 is still stored and marks the object
                ' Modified.
                _FlexRate.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the EnforceAdd record.
    ''' </summary>
    Public Property EnforceAdd() As Boolean
        Get
            Return _EnforceAdd.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _EnforceAdd.bAuxS1 <> value Then
                _EnforceAdd.bAuxS1 = value
                If value = True Then
                    _EnforceAdd.AuxS1 = cYes
                Else
                    _EnforceAdd.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The Agents record carries three settings: this switch in slot pair 1, AgentsName in slot
    ''' pair 2, and AgentForce as an integer flag in AuxL1.
    ''' </summary>
    Public Property Agents() As Boolean
        Get
            Return _Agents.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _Agents.bAuxS1 <> value Then
                _Agents.bAuxS1 = value
                If value = True Then
                    _Agents.AuxS1 = cYes
                Else
                    _Agents.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Second slot pair of the Agents record, with Yes/No text in AuxS2.
    ''' </summary>
    Public Property AgentsName() As Boolean
        Get
            Return _Agents.bAuxS2
        End Get
        Set(ByVal value As Boolean)
            If _Agents.bAuxS2 <> value Then
                _Agents.bAuxS2 = value
                If value = True Then
                    _Agents.AuxS2 = cYes
                Else
                    _Agents.AuxS2 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' An integer flag in which only 1 reads True. Any other stored number, such as 2 or -1, reads
    ''' False, and the setter writes back only 0 or 1.
    ''' </summary>
    Public Property AgentForce() As Boolean
        Get
            Dim Value As Boolean = False
            If _Agents.AuxL1 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            ' If AuxL1 held 5 and False is set, Current is 0, which differs from 5, so 0 is
            ' written and the object is marked Modified. Setting True writes 1.
            If _Agents.AuxL1 <> Current Then
                _Agents.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the GroupID record.
    ''' </summary>
    Public Property GroupID() As Boolean
        Get
            Return _GroupID.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _GroupID.bAuxS1 <> value Then
                _GroupID.bAuxS1 = value
                If value = True Then
                    _GroupID.AuxS1 = cYes
                Else
                    _GroupID.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the VATno record.
    ''' </summary>
    Public Property VATno() As Boolean
        Get
            Return _VATno.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _VATno.bAuxS1 <> value Then
                _VATno.bAuxS1 = value
                If value = True Then
                    _VATno.AuxS1 = cYes
                Else
                    _VATno.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The PayRefund record holds this switch in its first slot pair and the access level in AuxL1.
    ''' </summary>
    Public Property PayRefund() As Boolean
        Get
            Return _PayRefund.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _PayRefund.bAuxS1 <> value Then
                _PayRefund.bAuxS1 = value
                If value = True Then
                    _PayRefund.AuxS1 = cYes
                Else
                    _PayRefund.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stores the integer in AuxL1 of the PayRefund record as given, with no range call.
    ''' </summary>
    Public Property PayRefund_AccessLevel() As Integer
        Get
            Return _PayRefund.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _PayRefund.AuxL1 <> value Then
                _PayRefund.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the AccountAdd record.
    ''' </summary>
    Public Property AccountAdd() As Boolean
        Get
            Return _AccountAdd.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _AccountAdd.bAuxS1 <> value Then
                _AccountAdd.bAuxS1 = value
                If value = True Then
                    _AccountAdd.AuxS1 = cYes
                Else
                    _AccountAdd.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the ADSL record.
    ''' </summary>
    Public Property ADSL() As Boolean
        Get
            Return _ADSL.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _ADSL.bAuxS1 <> value Then
                _ADSL.bAuxS1 = value
                If value = True Then
                    _ADSL.AuxS1 = cYes
                Else
                    _ADSL.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The afternoon period uses both date slots of one record: the start in AuxDate1 and the end
    ''' in AuxDate2. Each end is set independently and nothing here orders them.
    ''' </summary>
    Public Property Afternoon_Start() As Date
        Get
            Return _Afternoon.AuxDate1
        End Get
        Set(ByVal value As Date)
            If _Afternoon.AuxDate1 <> value Then
                _Afternoon.AuxDate1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    Public Property Afternoon_End() As Date
        Get
            Return _Afternoon.AuxDate2
        End Get
        Set(ByVal value As Date)
            If _Afternoon.AuxDate2 <> value Then
                _Afternoon.AuxDate2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the AgentRR record.
    ''' </summary>
    Public Property AgentRR() As Boolean
        Get
            Return _AgentRR.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _AgentRR.bAuxS1 <> value Then
                _AgentRR.bAuxS1 = value
                If value = True Then
                    _AgentRR.AuxS1 = cYes
                Else
                    _AgentRR.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The all-day period uses AuxDate1 for its start and AuxDate2 for its end. The two are set
    ''' separately.
    ''' </summary>
    Public Property AllDay_Start() As Date
        Get
            Return _AllDay.AuxDate1
        End Get
        Set(ByVal value As Date)
            If _AllDay.AuxDate1 <> value Then
                _AllDay.AuxDate1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    Public Property AllDay_End() As Date
        Get
            Return _AllDay.AuxDate2
        End Get
        Set(ByVal value As Date)
            If _AllDay.AuxDate2 <> value Then
                _AllDay.AuxDate2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Slot pair 1 of the record that GetStandardSettings loads under "AuotPost". Autopost_NonAccom
    ''' uses slot pair 2 of the same record.
    ''' </summary>
    Public Property Autpost_Accom() As Boolean
        Get
            Return _AutoPost.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _AutoPost.bAuxS1 <> value Then
                _AutoPost.bAuxS1 = value
                If value = True Then
                    _AutoPost.AuxS1 = cYes
                Else
                    _AutoPost.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Second slot pair of the AutoPost record, with Yes/No text in AuxS2.
    ''' </summary>
    Public Property Autopost_NonAccom() As Boolean
        Get
            Return _AutoPost.bAuxS2
        End Get
        Set(ByVal value As Boolean)
            If _AutoPost.bAuxS2 <> value Then
                _AutoPost.bAuxS2 = value
                If value = True Then
                    _AutoPost.AuxS2 = cYes
                Else
                    _AutoPost.AuxS2 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The record loaded under "AuotSplit" holds this switch in slot pair 1 and AutoSplit_All in
    ''' slot pair 2.
    ''' </summary>
    Public Property AutoSplit() As Boolean
        Get
            Return _AutoSplit.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _AutoSplit.bAuxS1 <> value Then
                _AutoSplit.bAuxS1 = value
                If value = True Then
                    _AutoSplit.AuxS1 = cYes
                Else
                    _AutoSplit.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Second slot pair of the AutoSplit record. It can be set True while AutoSplit is False,
    ''' because neither setter touches the other.
    ''' </summary>
    Public Property AutoSplit_All() As Boolean
        Get
            Return _AutoSplit.bAuxS2
        End Get
        Set(ByVal value As Boolean)
            If _AutoSplit.bAuxS2 <> value Then
                _AutoSplit.bAuxS2 = value
                If value = True Then
                    _AutoSplit.AuxS2 = cYes
                Else
                    _AutoSplit.AuxS2 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the BlockRoom record.
    ''' </summary>
    Public Property Blockroom() As Boolean
        Get
            Return _BlockRoom.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _BlockRoom.bAuxS1 <> value Then
                _BlockRoom.bAuxS1 = value
                If value = True Then
                    _BlockRoom.AuxS1 = cYes
                Else
                    _BlockRoom.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The Budget record holds this Yes/No switch plus two integer flags, Budget_Expenses in AuxL1
    ''' and Budget_Segment in AuxL2. Each of the integer flags reads True only at 1.
    ''' </summary>
    Public Property Budget() As Boolean
        Get
            Return _Budget.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _Budget.bAuxS1 <> value Then
                _Budget.bAuxS1 = value
                If value = True Then
                    _Budget.AuxS1 = cYes
                Else
                    _Budget.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads True only when AuxL1 is exactly 1. The setter normalises the slot to 0 or 1.
    ''' </summary>
    Public Property Budget_Expenses() As Boolean
        Get
            Dim Current As Boolean = False
            If _Budget.AuxL1 = 1 Then Current = True
            Return Current
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            If _Budget.AuxL1 <> Current Then
                _Budget.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The same 0/1 pattern as Budget_Expenses, but held in AuxL2 so that both flags can be on at
    ''' once.
    ''' </summary>
    Public Property Budget_Segment() As Boolean
        Get
            Dim Current As Boolean = False
            If _Budget.AuxL2 = 1 Then Current = True
            Return Current
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            If _Budget.AuxL2 <> Current Then
                _Budget.AuxL2 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the Bulk record.
    ''' </summary>
    Public Property Bulk() As Boolean
        Get
            Return _Bulk.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _Bulk.bAuxS1 <> value Then
                _Bulk.bAuxS1 = value
                If value = True Then
                    _Bulk.AuxS1 = cYes
                Else
                    _Bulk.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the CancReas record.
    ''' </summary>
    Public Property CancReas() As Boolean
        Get
            Return _CancReas.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _CancReas.bAuxS1 <> value Then
                _CancReas.bAuxS1 = value
                If value = True Then
                    _CancReas.AuxS1 = cYes
                Else
                    _CancReas.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The CRES record holds this switch in slot pair 1 and CRES_Enforce in slot pair 2.
    ''' </summary>
    Public Property CRES() As Boolean
        Get
            Return _CRES.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _CRES.bAuxS1 <> value Then
                _CRES.bAuxS1 = value
                If value = True Then
                    _CRES.AuxS1 = cYes
                Else
                    _CRES.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Second slot pair of the CRES record. It is set independently of CRES.
    ''' </summary>
    Public Property CRES_Enforce() As Boolean
        Get
            Return _CRES.bAuxS2
        End Get
        Set(ByVal value As Boolean)
            If _CRES.bAuxS2 <> value Then
                _CRES.bAuxS2 = value
                If value = True Then
                    _CRES.AuxS2 = cYes
                Else
                    _CRES.AuxS2 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the Enquiry record.
    ''' </summary>
    Public Property Enquiry() As Boolean
        Get
            Return _Enquiry.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _Enquiry.bAuxS1 <> value Then
                _Enquiry.bAuxS1 = value
                If value = True Then
                    _Enquiry.AuxS1 = cYes
                Else
                    _Enquiry.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the ERes record.
    ''' </summary>
    Public Property ERes() As Boolean
        Get
            Return _ERes.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _ERes.bAuxS1 <> value Then
                _ERes.bAuxS1 = value
                If value = True Then
                    _ERes.AuxS1 = cYes
                Else
                    _ERes.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Clears any validation message under "Evening_Start" when the value changes, but adds no
    ''' check of its own. Evening_End makes no validation call.
    ''' </summary>
    Public Property Evening_Start() As Date
        Get
            Return _Evening.AuxDate1
        End Get
        Set(ByVal value As Date)
            If _Evening.AuxDate1 <> value Then
                Dim ValidationValueName As String = "Evening_Start"
                '******************************************************************************
                ' run required field validations
                '******************************************************************************
                ValidationInstance.ValidationClear(ValidationValueName)

                ' The clear happens before the store, so a message left by another part of the
                ' program under this key disappears as soon as a new start time is assigned.
                _Evening.AuxDate1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The end of the evening period lives in AuxDate2 of the same record as Evening_Start.
    ''' </summary>
    Public Property Evening_End() As Date
        Get
            Return _Evening.AuxDate2
        End Get
        Set(ByVal value As Date)
            If _Evening.AuxDate2 <> value Then
                _Evening.AuxDate2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the Franch record.
    ''' </summary>
    Public Property Franch() As Boolean
        Get
            Return _Franch.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _Franch.bAuxS1 <> value Then
                _Franch.bAuxS1 = value
                If value = True Then
                    _Franch.AuxS1 = cYes
                Else
                    _Franch.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the GLcode record.
    ''' </summary>
    Public Property GLcode() As Boolean
        Get
            Return _GLcode.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _GLcode.bAuxS1 <> value Then
                _GLcode.bAuxS1 = value
                If value = True Then
                    _GLcode.AuxS1 = cYes
                Else
                    _GLcode.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Holds which rate group has its profile active, stored as group index + 1 with 0 meaning
    ''' none. Because it is one number, at most one group's profile can be active. Setting it
    ''' directly skips the group-active check that RateGroup_Profile_Active performs.
    ''' </summary>
    Public Property GrpProfile() As Integer
        Get
            Return _GrpProfile.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _GrpProfile.AuxL1 <> value Then
                _GrpProfile.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' True for any non-zero GrpProfile, so a value such as 9 that matches no group index still
    ''' reads as active.
    ''' </summary>
    Public ReadOnly Property GrpProfile_Active() As Boolean
        Get
            Dim Current As Boolean = False
            If _GrpProfile.AuxL1 <> 0 Then Current = True
            Return Current
        End Get
    End Property
    ''' <summary>
    ''' The integer in AuxL1 of the GuestHist record is stored as given.
    ''' </summary>
    Public Property GuestHist() As Integer
        Get
            Return _GuestHist.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _GuestHist.AuxL1 <> value Then
                _GuestHist.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A raw code in AuxL1 that GuestList_Name translates to and from text.
    ''' </summary>
    Public Property GuestList() As Integer
        Get
            Return _GuestList.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _GuestList.AuxL1 <> value Then
                _GuestList.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter maps code 1 to "Group by Room" and every other code, including 0 and 2, to "Group
    ''' by Group ID".
    ''' </summary>
    Public Property GuestList_Name() As String
        Get
            Dim Value As String = "Group by Group ID"
            Select Case _GuestList.AuxL1
                Case 1
                    Value = "Group by Room"
            End Select

            Return Value
        End Get
        Set(ByVal value As String)
            ' Only the exact text "Group by Group ID" selects code 2. Any other text, including
            ' "Group by Room" and an empty string, selects code 1, which reads back as "Group by
            ' Room".
            Dim Current As Integer = 1
            Select Case value
                Case "Group by Group ID"
                    Current = 2
                Case Else
                    Current = 1
            End Select

            If _GuestList.AuxL1 <> Current Then
                _GuestList.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the HideBill record.
    ''' </summary>
    Public Property HideBill() As Boolean
        Get
            Return _HideBill.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _HideBill.bAuxS1 <> value Then
                _HideBill.bAuxS1 = value
                If value = True Then
                    _HideBill.AuxS1 = cYes
                Else
                    _HideBill.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The LinkRooms record holds this switch in slot pair 1 and LinkRooms_Warn in slot pair 2.
    ''' </summary>
    Public Property LinkRooms() As Boolean
        Get
            Return _LinkRooms.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _LinkRooms.bAuxS1 <> value Then
                _LinkRooms.bAuxS1 = value
                If value = True Then
                    _LinkRooms.AuxS1 = cYes
                Else
                    _LinkRooms.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Second slot pair of the LinkRooms record, set independently of LinkRooms.
    ''' </summary>
    Public Property LinkRooms_Warn() As Boolean
        Get
            Return _LinkRooms.bAuxS2
        End Get
        Set(ByVal value As Boolean)
            If _LinkRooms.bAuxS2 <> value Then
                _LinkRooms.bAuxS2 = value
                If value = True Then
                    _LinkRooms.AuxS2 = cYes
                Else
                    _LinkRooms.AuxS2 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the LocalBase record.
    ''' </summary>
    Public Property LocalBase() As Boolean
        Get
            Return _LocalBase.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _LocalBase.bAuxS1 <> value Then
                _LocalBase.bAuxS1 = value
                If value = True Then
                    _LocalBase.AuxS1 = cYes
                Else
                    _LocalBase.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the LookType record.
    ''' </summary>
    Public Property LookType() As Boolean
        Get
            Return _LookType.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _LookType.bAuxS1 <> value Then
                _LookType.bAuxS1 = value
                If value = True Then
                    _LookType.AuxS1 = cYes
                Else
                    _LookType.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The Loyalty record uses all three kinds of slot: this switch in slot pair 1, a points
    ''' integer in AuxL1, and three flags packed into AuxS2.
    ''' </summary>
    Public Property Loyalty() As Boolean
        Get
            Return _Loyalty.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _Loyalty.bAuxS1 <> value Then
                _Loyalty.bAuxS1 = value
                If value = True Then
                    _Loyalty.AuxS1 = cYes
                Else
                    _Loyalty.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The integer in AuxL1 is stored as given, with no range call.
    ''' </summary>
    Public Property Loyalty_Points() As Integer
        Get
            Return _Loyalty.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _Loyalty.AuxL1 <> value Then
                _Loyalty.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The three flags Checkin, Checkout and Res share AuxS2 as a three-character Y/N string, one
    ''' letter each at positions 0, 1 and 2.
    ''' </summary>
    Public Property Loyalty_Checkin() As Boolean
        Get
            Dim Value As Boolean = False
            Dim Temp As String = _Loyalty.AuxS2
            ' An empty string reads False instead of failing inside Substring.
            If Temp.Length > 0 Then
                If Temp.Substring(0, 1) = cY Then Value = True
            End If

            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As String = cN
            Dim Temp As String = _Loyalty.AuxS2
            If value Then Current = cY
            ' A string of exactly three letters keeps its other two letters: "NYN" set True
            ' becomes "YYN". Any other length is rebuilt with N for the other two, so "" set True
            ' becomes "YNN".
            If Temp.Length = 3 Then
                Temp = Current & Temp.Substring(1, 2)
            Else
                Temp = Current & "NN"
            End If

            If _Loyalty.AuxS2 <> Temp Then
                _Loyalty.AuxS2 = Temp
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The second letter of the packed AuxS2 string.
    ''' </summary>
    Public Property Loyalty_Checkout() As Boolean
        Get
            Dim Value As Boolean = False
            Dim Temp As String = _Loyalty.AuxS2
            ' At least two characters are needed to read position 1, so shorter text reads False.
            If Temp.Length > 1 Then
                If Temp.Substring(1, 1) = cY Then Value = True
            End If

            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As String = cN
            Dim Temp As String = _Loyalty.AuxS2
            If value Then Current = cY
            ' For example, "YNY" set True gives "YYY". A string of the wrong length set True gives
            ' "NYN", which loses any Y it held.
            If Temp.Length = 3 Then
                Temp = Temp.Substring(0, 1) & Current & Temp.Substring(2, 1)
            Else
                Temp = "N" & Current & "N"
            End If

            If _Loyalty.AuxS2 <> Temp Then
                _Loyalty.AuxS2 = Temp
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The third letter of the packed AuxS2 string.
    ''' </summary>
    Public Property Loyalty_Res() As Boolean
        Get
            Dim Value As Boolean = False
            Dim Temp As String = _Loyalty.AuxS2
            ' At least three characters are needed to read position 2, so shorter text reads
            ' False.
            If Temp.Length > 2 Then
                If Temp.Substring(2, 1) = cY Then Value = True
            End If

            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As String = cN
            Dim Temp As String = _Loyalty.AuxS2
            If value Then Current = cY
            ' For example, "YNN" set True gives "YNY". A string of the wrong length gives "NN"
            ' followed by the new letter.
            If Temp.Length = 3 Then
                Temp = Temp.Substring(0, 2) & Current
            Else
                Temp = "NN" & Current
            End If

            If _Loyalty.AuxS2 <> Temp Then
                _Loyalty.AuxS2 = Temp
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The MCurr record holds this Yes/No switch in slot pair 1, the base currency as text in AuxS2
    ''' and as an integer in AuxL1.
    ''' </summary>
    Public Property MCurr() As Boolean
        Get
            Return _MCurr.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _MCurr.bAuxS1 <> value Then
                _MCurr.bAuxS1 = value
                If value = True Then
                    _MCurr.AuxS1 = cYes
                Else
                    _MCurr.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Free text in AuxS2. MCurr_BaseCurrL is not updated when this changes.
    ''' </summary>
    Public Property MCurr_BaseCurr() As String
        Get
            Return _MCurr.AuxS2
        End Get
        Set(ByVal value As String)
            If _MCurr.AuxS2 <> value Then
                _MCurr.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer form in AuxL1, set separately from MCurr_BaseCurr. Neither setter changes the other.
    ''' </summary>
    Public Property MCurr_BaseCurrL() As Integer
        Get
            Return _MCurr.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _MCurr.AuxL1 <> value Then
                _MCurr.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The integer in AuxL1 of the MonthTot record is stored as given.
    ''' </summary>
    Public Property MonthTot() As Integer
        Get
            Return _MonthTot.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _MonthTot.AuxL1 <> value Then
                _MonthTot.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The morning period uses AuxDate1 for its start and AuxDate2 for its end, each set
    ''' independently.
    ''' </summary>
    Public Property Morning_Start() As Date
        Get
            Return _Morning.AuxDate1
        End Get
        Set(ByVal value As Date)
            If _Morning.AuxDate1 <> value Then
                _Morning.AuxDate1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    Public Property Morning_End() As Date
        Get
            Return _Morning.AuxDate2
        End Get
        Set(ByVal value As Date)
            If _Morning.AuxDate2 <> value Then
                _Morning.AuxDate2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the Motive record.
    ''' </summary>
    Public Property Motive() As Boolean
        Get
            Return _Motive.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _Motive.bAuxS1 <> value Then
                _Motive.bAuxS1 = value
                If value = True Then
                    _Motive.AuxS1 = cYes
                Else
                    _Motive.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The MultiAinv record holds this switch in slot pair 1 and the copy count in AuxL1.
    ''' </summary>
    Public Property MultiAinv() As Boolean
        Get
            Return _MultiAinv.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _MultiAinv.bAuxS1 <> value Then
                _MultiAinv.bAuxS1 = value
                If value = True Then
                    _MultiAinv.AuxS1 = cYes
                Else
                    _MultiAinv.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The copy count is range checked against 1 to 10 under the key "MultiAinv_Copies". The
    ''' previous message for the key is cleared first.
    ''' </summary>
    Public Property MultiAinv_Copies() As Integer
        Get
            Return _MultiAinv.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _MultiAinv.AuxL1 <> value Then
                Dim ValidationValueName As String = "MultiAinv_Copies"
                '******************************************************************************
                ' run required field validations
                '******************************************************************************
                ValidationInstance.ValidationClear(ValidationValueName)

                '******************************************************************************
                ' Range Validation
                '******************************************************************************
                ValidationInstance.ValidationRangeValue(ValidationValueName, value, 1, 10)

                ' Stored right after the range call without branching on its result, so 0 or 11
                ' still reaches AuxL1.
                _MultiAinv.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The MultiGinv record holds this switch in slot pair 1 and the copy count in AuxL1.
    ''' </summary>
    Public Property MultiGinv() As Boolean
        Get
            Return _MultiGinv.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _MultiGinv.bAuxS1 <> value Then
                _MultiGinv.bAuxS1 = value
                If value = True Then
                    _MultiGinv.AuxS1 = cYes
                Else
                    _MultiGinv.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Mirrors MultiAinv_Copies with its own key "MultiGinv_Copies" and the same 1 to 10 range.
    ''' </summary>
    Public Property MultiGinv_Copies() As Integer
        Get
            Return _MultiGinv.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _MultiGinv.AuxL1 <> value Then
                Dim ValidationValueName As String = "MultiGinv_Copies"
                '******************************************************************************
                ' run required field validations
                '******************************************************************************
                ValidationInstance.ValidationClear(ValidationValueName)

                '******************************************************************************
                ' Range Validation
                '******************************************************************************
                ValidationInstance.ValidationRangeValue(ValidationValueName, value, 1, 10)

                _MultiGinv.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The NBridge1 record holds this switch in slot pair 1 and NBridge1_Full in slot pair 2.
    ''' </summary>
    Public Property NBridge1() As Boolean
        Get
            Return _NBridge1.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _NBridge1.bAuxS1 <> value Then
                _NBridge1.bAuxS1 = value
                If value = True Then
                    _NBridge1.AuxS1 = cYes
                Else
                    _NBridge1.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Second slot pair of the NBridge1 record, set independently of NBridge1.
    ''' </summary>
    Public Property NBridge1_Full() As Boolean
        Get
            Return _NBridge1.bAuxS2
        End Get
        Set(ByVal value As Boolean)
            If _NBridge1.bAuxS2 <> value Then
                _NBridge1.bAuxS2 = value
                If value = True Then
                    _NBridge1.AuxS2 = cYes
                Else
                    _NBridge1.AuxS2 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the NoName record.
    ''' </summary>
    Public Property NoName() As Boolean
        Get
            Return _NoName.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _NoName.bAuxS1 <> value Then
                _NoName.bAuxS1 = value
                If value = True Then
                    _NoName.AuxS1 = cYes
                Else
                    _NoName.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Optimise and RandomRoom exclude each other: setting either True sets the other False.
    ''' </summary>
    Public Property Optimise() As Boolean
        Get
            Return _Optimise.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _Optimise.bAuxS1 <> value Then
                _Optimise.bAuxS1 = value
                If value = True Then
                    _Optimise.AuxS1 = cYes
                    ' bAuxS1 is already True here, and RandomRoom's setter only calls back into
                    ' Optimise when it is set True, so the pair cannot recurse. If RandomRoom was
                    ' already False, that call changes nothing.
                    RandomRoom = False
                Else
                    _Optimise.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A standard-group record loaded under a single key, so this name is shared rather than kept
    ''' per workstation. The workstation name text sits in AuxS1.
    ''' </summary>
    Public Property PCenviron_WrkstName() As String
        Get
            Return _PCenviron.AuxS1
        End Get
        Set(ByVal value As String)
            If _PCenviron.AuxS1 <> value Then
                _PCenviron.AuxS1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Locale text in AuxS2 of the PCenviron record, stored as given.
    ''' </summary>
    Public Property PCenviron_Locale() As String
        Get
            Return _PCenviron.AuxS2
        End Get
        Set(ByVal value As String)
            If _PCenviron.AuxS2 <> value Then
                _PCenviron.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' AuxL1 of PerPerson is a mode code shared with the PerPerson_Active_* properties: 0 none, 1
    ''' Adult, 2 Child1, 3 Child2 and Both. This getter is True for any non-zero code, but its
    ''' setter writes 1, so setting it True while the code is 2 replaces it with 1.
    ''' </summary>
    Public Property PerPerson() As Boolean
        Get
            Dim Value As Boolean = False
            If _PerPerson.AuxL1 <> 0 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            If _PerPerson.AuxL1 <> Current Then
                _PerPerson.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Description text for the first child category, kept in AuxS1 of the PerPerson record.
    ''' </summary>
    Public Property PerPerson_Desc_Child1() As String
        Get
            Return _PerPerson.AuxS1
        End Get
        Set(ByVal value As String)
            If _PerPerson.AuxS1 <> value Then
                _PerPerson.AuxS1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Description text for the second child category, kept in AuxS2.
    ''' </summary>
    Public Property PerPerson_Desc_Child2() As String
        Get
            Return _PerPerson.AuxS2
        End Get
        Set(ByVal value As String)
            If _PerPerson.AuxS2 <> value Then
                _PerPerson.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' True only at code 1. Setting it False writes 0 even when the code was 2 or 3, clearing that
    ''' mode as well.
    ''' </summary>
    Public Property PerPerson_Active_Adult() As Boolean
        Get
            Dim Value As Boolean = False
            If _PerPerson.AuxL1 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            If _PerPerson.AuxL1 <> Current Then
                _PerPerson.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' True only at code 2. Setting it False writes 0 whatever the code was, so with code 1 the
    ''' Adult mode is cleared too.
    ''' </summary>
    Public Property PerPerson_Active_Child1() As Boolean
        Get
            Dim Value As Boolean = False
            If _PerPerson.AuxL1 = 2 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 2
            If _PerPerson.AuxL1 <> Current Then
                _PerPerson.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' True only at code 3. Setting it True replaces any other mode, because AuxL1 holds a single
    ''' code.
    ''' </summary>
    Public Property PerPerson_Active_Child2() As Boolean
        Get
            Dim Value As Boolean = False
            If _PerPerson.AuxL1 = 3 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 3
            If _PerPerson.AuxL1 <> Current Then
                _PerPerson.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses the same code 3 as PerPerson_Active_Child2, so the two properties read alike and
    ''' setting either one changes the other.
    ''' </summary>
    Public Property PerPerson_Active_Both() As Boolean
        Get
            Dim Value As Boolean = False
            If _PerPerson.AuxL1 = 3 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value <> True Then
                Current = 0
            Else
                Current = 3
            End If
            If _PerPerson.AuxL1 <> Current Then
                _PerPerson.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The percentage for the first child category is held in AuxL1 of the separate PerPerson2
    ''' record and range checked against 0 to 100. The value is stored whatever the check records.
    ''' </summary>
    Public Property PerPerson2_Child1_Perc() As Integer
        Get
            Return _PerPerson2.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _PerPerson2.AuxL1 <> value Then
                Dim ValidationValueName As String = "PerPerson2_Child1_Perc"
                '******************************************************************************
                ' run required field validations
                '******************************************************************************
                ValidationInstance.ValidationClear(ValidationValueName)

                '******************************************************************************
                ' Range Validation
                '******************************************************************************
                ValidationInstance.ValidationRangeValue(ValidationValueName, value, 0, 100)

                _PerPerson2.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The same as the first child percentage, but held in AuxL2 of PerPerson2 under its own
    ''' validation key.
    ''' </summary>
    Public Property PerPerson2_Child2_Perc() As Integer
        Get
            Return _PerPerson2.AuxL2
        End Get
        Set(ByVal value As Integer)
            If _PerPerson2.AuxL2 <> value Then
                Dim ValidationValueName As String = "PerPerson2_Child2_Perc"
                '******************************************************************************
                ' run required field validations
                '******************************************************************************
                ValidationInstance.ValidationClear(ValidationValueName)

                '******************************************************************************
                ' Range Validation
                '******************************************************************************
                ValidationInstance.ValidationRangeValue(ValidationValueName, value, 0, 100)

                _PerPerson2.AuxL2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' AuxL2 of PerPerson works as a two-bit set: 1 means Child1, 2 means Child2 and 3 means both.
    ''' This property reads the Child1 part, so it is True at 1 or 3.
    ''' </summary>
    Public Property PerPerson_Sleepers_Child1() As Boolean
        Get
            Dim Value As Boolean = False
            If _PerPerson.AuxL2 = 1 OrElse _PerPerson.AuxL2 = 3 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            ' Adding Child1 to 2 gives 3, and adding it to 0 gives 1. Removing it from 3 leaves 2.
            ' Any other starting value, such as 5, becomes 1 when set True and 0 when set False.
            If value = True Then
                If _PerPerson.AuxL2 = 2 Or _PerPerson.AuxL2 = 3 Then
                    Current = 3
                Else
                    Current = 1
                End If
            Else
                If _PerPerson.AuxL2 = 3 Then
                    Current = 2
                Else
                    Current = 0
                End If
            End If
            If _PerPerson.AuxL2 <> Current Then
                _PerPerson.AuxL2 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads the Child2 part of the AuxL2 set, so it is True at 2 or 3.
    ''' </summary>
    Public Property PerPerson_Sleepers_Child2() As Boolean
        Get
            Dim Value As Boolean = False
            If _PerPerson.AuxL2 = 2 OrElse _PerPerson.AuxL2 = 3 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            ' Adding Child2 to 1 gives 3, and adding it to 0 gives 2. Removing it from 3 leaves 1.
            ' Other starting values become 2 or 0.
            If value = True Then
                If _PerPerson.AuxL2 = 1 Or _PerPerson.AuxL2 = 3 Then
                    Current = 3
                Else
                    Current = 2
                End If
            Else
                If _PerPerson.AuxL2 = 3 Then
                    Current = 1
                Else
                    Current = 0
                End If
            End If
            If _PerPerson.AuxL2 <> Current Then
                _PerPerson.AuxL2 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The record loaded under "Postcodes" holds this switch as On/Off text, the country text in
    ''' AuxS2 and the size in AuxL1.
    ''' </summary>
    Public Property Postcodes() As Boolean
        Get
            Return _PostCodes.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _PostCodes.bAuxS1 <> value Then
                _PostCodes.bAuxS1 = value
                If value = True Then
                    _PostCodes.AuxS1 = cOn
                Else
                    _PostCodes.AuxS1 = cOff
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Country text in AuxS2, stored as given.
    ''' </summary>
    Public Property Postcodes_Country() As String
        Get
            Return _PostCodes.AuxS2
        End Get
        Set(ByVal value As String)
            If _PostCodes.AuxS2 <> value Then
                _PostCodes.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer in AuxL1 of the Postcodes record, stored as given with no range call.
    ''' </summary>
    Public Property Postcodes_Size() As Integer
        Get
            Return _PostCodes.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _PostCodes.AuxL1 <> value Then
                _PostCodes.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses On/Off text in AuxS1 of the PrePrintIn record.
    ''' </summary>
    Public Property PrePrintIn() As Boolean
        Get
            Return _PrePrintIn.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _PrePrintIn.bAuxS1 <> value Then
                _PrePrintIn.bAuxS1 = value
                If value = True Then
                    _PrePrintIn.AuxS1 = cOn
                Else
                    _PrePrintIn.AuxS1 = cOff
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses On/Off text in AuxS1 of the PrePrtConf record.
    ''' </summary>
    Public Property PrePrtConf() As Boolean
        Get
            Return _PrePrtConf.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _PrePrtConf.bAuxS1 <> value Then
                _PrePrtConf.bAuxS1 = value
                If value = True Then
                    _PrePrtConf.AuxS1 = cOn
                Else
                    _PrePrtConf.AuxS1 = cOff
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses On/Off text in AuxS1 of the PreVAT record.
    ''' </summary>
    Public Property PreVAT() As Boolean
        Get
            Return _PreVAT.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _PreVAT.bAuxS1 <> value Then
                _PreVAT.bAuxS1 = value
                If value = True Then
                    _PreVAT.AuxS1 = cOn
                Else
                    _PreVAT.AuxS1 = cOff
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the ProfAgnt record.
    ''' </summary>
    Public Property ProfAgnt() As Boolean
        Get
            Return _ProfAgnt.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _ProfAgnt.bAuxS1 <> value Then
                _ProfAgnt.bAuxS1 = value
                If value = True Then
                    _ProfAgnt.AuxS1 = cYes
                Else
                    _ProfAgnt.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the QuestionRR record.
    ''' </summary>
    Public Property QuestionRR() As Boolean
        Get
            Return _QuestionRR.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _QuestionRR.bAuxS1 <> value Then
                _QuestionRR.bAuxS1 = value
                If value = True Then
                    _QuestionRR.AuxS1 = cYes
                Else
                    _QuestionRR.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is the other half of the Optimise exclusion: setting RandomRoom True sets Optimise
    ''' False.
    ''' </summary>
    Public Property RandomRoom() As Boolean
        Get
            Return _RandomRoom.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _RandomRoom.bAuxS1 <> value Then
                _RandomRoom.bAuxS1 = value
                If value = True Then
                    _RandomRoom.AuxS1 = cYes
                    ' By now bAuxS1 is True, and Optimise's setter only calls back into RandomRoom
                    ' when it is set True, so the call ends after at most one change.
                    Optimise = False
                Else
                    _RandomRoom.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The RateEX record holds this switch in slot pair 1 and a key string in AuxS2.
    ''' </summary>
    Public Property RateEX() As Boolean
        Get
            Return _RateEX.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _RateEX.bAuxS1 <> value Then
                _RateEX.bAuxS1 = value
                If value = True Then
                    _RateEX.AuxS1 = cYes
                Else
                    _RateEX.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Plain text in AuxS2, stored without any format check.
    ''' </summary>
    Public Property RateEX_LicKey() As String
        Get
            Return _RateEX.AuxS2
        End Get
        Set(ByVal value As String)
            If _RateEX.AuxS2 <> value Then
                _RateEX.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A default indexed property over the rate group records at indexes 0 to 4. On a change it
    ''' clears the profile validation keys of all five groups. If it switches off a group whose
    ''' profile GrpProfile points at, it then records an error under that group's key.
    ''' </summary>
    Default Public Property RateGroup(ByVal index As Integer) As Boolean
        'this is at best a useless property but is here as an example of exposing other elements of the group status
        Get
            Return _RateGroup(index).bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _RateGroup(index).bAuxS1 <> value Then
                _RateGroup(index).bAuxS1 = value
                Dim tValue As String = String.Empty
                ' All five keys are cleared, not just this group's, so a message left by another
                ' group's profile check also disappears.
                For i As Integer = 0 To 4
                    tValue = "RateGroup_Profile_Active" & i.ToString
                    ValidationInstance.ValidationClear(tValue)
                Next
                If value = True Then
                    _RateGroup(index).AuxS1 = cYes
                Else
                    _RateGroup(index).AuxS1 = cNo
                    ' The group is still switched off. The message only reports that the active
                    ' profile now belongs to an inactive group, and GrpProfile is left pointing at
                    ' it.
                    If RateGroup_Profile_Active(index) Then
                        tValue = "RateGroup_Profile_Active" & index.ToString
                        Dim tTest As String = "Group is not active, cannot turn on the Profiles for this Group."
                        ValidationInstance.ValidationAddError(tValue, tTest)
                    End If
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The group's name text in AuxS2 of its record, stored as given.
    ''' </summary>
    Public Property RateGroup_Name(ByVal index As Integer) As String
        'this is at best a useless property but is here as an example of exposing other elements of the group status
        Get
            Return _RateGroup(index).AuxS2
        End Get
        Set(ByVal value As String)
            If _RateGroup(index).AuxS2 <> value Then
                _RateGroup(index).AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads True when GrpProfile equals index + 1, so with GrpProfile 3 only index 2 reads True.
    ''' </summary>
    Public Property RateGroup_Profile_Active(ByVal index As Integer) As Boolean
        'this is at best a useless property but is here as an example of exposing other elements of the group status
        Get
            Dim Value As Boolean = False
            If GrpProfile = index + 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim tValue As String = String.Empty
            ' The keys of all groups 0 to 4 are cleared each time, whether the value changes or
            ' not.
            For i As Integer = 0 To 4
                tValue = "RateGroup_Profile_Active" & i.ToString
                ValidationInstance.ValidationClear(tValue)
            Next
            ' When the group is inactive, an error is recorded, but GrpProfile still moves to
            ' index + 1 (index 2 gives 3). The move goes through GrpProfile, which marks the
            ' object Modified only if the number differs.
            If value = True Then
                tValue = "RateGroup_Profile_Active" & index.ToString
                If RateGroup(index) = False Then
                    Dim tTest As String = "Group is not active, cannot turn on the Profiles for this Group."
                    ValidationInstance.ValidationAddError(tValue, tTest)
                End If
                GrpProfile = index + 1
            Else
                ' Writes 0 whichever group was active, so clearing index 4 also clears a profile
                ' that was active on index 0.
                GrpProfile = 0
            End If
        End Set
    End Property
    ''' <summary>
    ''' The fixed-index wrappers 0 to 4 expose each group's switch, name and profile flag as plain,
    ''' non-indexed properties. They route through the indexed properties above, so the validation
    ''' and GrpProfile rules apply unchanged.
    ''' </summary>
    Public Property RateGroup0() As Boolean
        Get
            Return RateGroup(0)
        End Get
        Set(ByVal value As Boolean)
            RateGroup(0) = value
        End Set
    End Property
    Public Property RateGroup_Name0() As String
        Get
            Return RateGroup_Name(0)
        End Get
        Set(ByVal value As String)
            RateGroup_Name(0) = value
        End Set
    End Property
    ''' <summary>
    ''' Reads True only when GrpProfile is 1.
    ''' </summary>
    Public Property RateGroup_Profile_Active0() As Boolean
        Get
            Return RateGroup_Profile_Active(0)
        End Get
        Set(ByVal value As Boolean)
            RateGroup_Profile_Active(0) = value
        End Set
    End Property
    ''' <summary>
    ''' Group at index 1, stored in the record created as ("RateGroup", 1).
    ''' </summary>
    Public Property RateGroup1() As Boolean
        Get
            Return RateGroup(1)
        End Get
        Set(ByVal value As Boolean)
            RateGroup(1) = value
        End Set
    End Property
    Public Property RateGroup_Name1() As String
        Get
            Return RateGroup_Name(1)
        End Get
        Set(ByVal value As String)
            RateGroup_Name(1) = value
        End Set
    End Property
    ''' <summary>
    ''' Reads True only when GrpProfile is 2.
    ''' </summary>
    Public Property RateGroup_Profile_Active1() As Boolean
        Get
            Return RateGroup_Profile_Active(1)
        End Get
        Set(ByVal value As Boolean)
            RateGroup_Profile_Active(1) = value
        End Set
    End Property
    ''' <summary>
    ''' Group at index 2, stored in the record created as ("RateGroup", 2).
    ''' </summary>
    Public Property RateGroup2() As Boolean
        Get
            Return RateGroup(2)
        End Get
        Set(ByVal value As Boolean)
            RateGroup(2) = value
        End Set
    End Property
    Public Property RateGroup_Name2() As String
        Get
            Return RateGroup_Name(2)
        End Get
        Set(ByVal value As String)
            RateGroup_Name(2) = value
        End Set
    End Property
    ''' <summary>
    ''' Reads True only when GrpProfile is 3.
    ''' </summary>
    Public Property RateGroup_Profile_Active2() As Boolean
        Get
            Return RateGroup_Profile_Active(2)
        End Get
        Set(ByVal value As Boolean)
            RateGroup_Profile_Active(2) = value
        End Set
    End Property
    ''' <summary>
    ''' Group at index 3, stored in the record created as ("RateGroup", 3).
    ''' </summary>
    Public Property RateGroup3() As Boolean
        Get
            Return RateGroup(3)
        End Get
        Set(ByVal value As Boolean)
            RateGroup(3) = value
        End Set
    End Property
    Public Property RateGroup_Name3() As String
        Get
            Return RateGroup_Name(3)
        End Get
        Set(ByVal value As String)
            RateGroup_Name(3) = value
        End Set
    End Property
    ''' <summary>
    ''' Reads True only when GrpProfile is 4.
    ''' </summary>
    Public Property RateGroup_Profile_Active3() As Boolean
        Get
            Return RateGroup_Profile_Active(3)
        End Get
        Set(ByVal value As Boolean)
            RateGroup_Profile_Active(3) = value
        End Set
    End Property
    ''' <summary>
    ''' Group at index 4, the highest index the loaders fill.
    ''' </summary>
    Public Property RateGroup4() As Boolean
        Get
            Return RateGroup(4)
        End Get
        Set(ByVal value As Boolean)
            RateGroup(4) = value
        End Set
    End Property
    Public Property RateGroup_Name4() As String
        Get
            Return RateGroup_Name(4)
        End Get
        Set(ByVal value As String)
            RateGroup_Name(4) = value
        End Set
    End Property
    ''' <summary>
    ''' Reads True only when GrpProfile is 5.
    ''' </summary>
    Public Property RateGroup_Profile_Active4() As Boolean
        Get
            Return RateGroup_Profile_Active(4)
        End Get
        Set(ByVal value As Boolean)
            RateGroup_Profile_Active(4) = value
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the RatePerDay record.
    ''' </summary>
    Public Property RatePerDay() As Boolean
        Get
            Return _RatePerDay.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _RatePerDay.bAuxS1 <> value Then
                _RatePerDay.bAuxS1 = value
                If value = True Then
                    _RatePerDay.AuxS1 = cYes
                Else
                    _RatePerDay.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The RateWiz record holds this switch in slot pair 1 and a key string in AuxS2.
    ''' </summary>
    Public Property RateWiz() As Boolean
        Get
            Return _RateWiz.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _RateWiz.bAuxS1 <> value Then
                _RateWiz.bAuxS1 = value
                If value = True Then
                    _RateWiz.AuxS1 = cYes
                Else
                    _RateWiz.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Plain text in AuxS2, stored as given.
    ''' </summary>
    Public Property RateWiz_LicKey() As String
        Get
            Return _RateWiz.AuxS2
        End Get
        Set(ByVal value As String)
            If _RateWiz.AuxS2 <> value Then
                _RateWiz.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The type letter in AuxS1, as RateWizRND_Type reads it. The getter returns "D" when AuxS1 is blank.
    ''' </summary>
    Public Property RateWizRND_TypeValue() As String
        Get
            Dim Value As String = "D"
            If _RateWizRND.AuxS1 IsNot DBNull.Value Then
                If _RateWizRND.AuxS1.Trim = "" Then
                Else
                    Value = _RateWizRND.AuxS1
                End If
            End If
            Return Value
        End Get
        Set(ByVal value As String)
            ' Only the letters U, D and N are accepted. Any other text, including a blank, is
            ' ignored without a state change or a validation message.
            Select Case value
                Case "U", "D", "N"
                    If _RateWizRND.AuxS1 <> value Then
                        _RateWizRND.AuxS1 = value
                        DataStateChanged(EntityStateEnum.Modified)
                    End If
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Reads the same AuxS1 letter as RateWizRND_TypeValue: "D" gives Down, "U" gives Up, and
    ''' anything else, a blank included, gives Normal.
    ''' </summary>
    Public Property RateWizRND_Type() As Rounding
        Get
            Dim Value As Rounding = Rounding.Normal
            Dim Current As String = _RateWizRND.AuxS1
            Select Case Current
                Case "D"
                    Value = Rounding.Down
                Case "U"
                    Value = Rounding.Up
                Case Else
                    Value = Rounding.Normal
            End Select
            Return Value
        End Get
        Set(ByVal value As Rounding)
            ' The enum is stored as a letter, not as its number: Down becomes "D", Up becomes "U",
            ' and Normal or any undefined value becomes "N".
            Dim AuxS1 As String = "N"
            Select Case value
                Case Rounding.Down
                    AuxS1 = "D"
                Case Rounding.Up
                    AuxS1 = "U"
                Case Else
                    AuxS1 = "N"
            End Select
            If _RateWizRND.AuxS1 <> AuxS1 Then
                _RateWizRND.AuxS1 = AuxS1
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A 0/1 flag in AuxL1 of the RateWizRND record. Only 1 reads True.
    ''' </summary>
    Public Property RateWizRND_Before() As Boolean
        Get
            Dim Value As Boolean = False
            If _RateWizRND.AuxL1 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim tValue As Integer = 0
            If value = True Then
                tValue = 1
            Else
                tValue = 0
            End If
            If _RateWizRND.AuxL1 <> tValue Then
                _RateWizRND.AuxL1 = tValue
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A 0/1 flag in AuxL2 of the RateWizRND record, independent of RateWizRND_Before.
    ''' </summary>
    Public Property RateWizRND_MustEnd() As Boolean
        Get
            Dim Value As Boolean = False
            If _RateWizRND.AuxL2 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim tValue As Integer = 0
            If value = True Then
                tValue = 1
            Else
                tValue = 0
            End If
            If _RateWizRND.AuxL2 <> tValue Then
                _RateWizRND.AuxL2 = tValue
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Kept as text in AuxS2 and converted with CDec, which follows the current culture. A single
    ''' space, or text that fails to convert, reads as 0 because the conversion error is caught and
    ''' ignored.
    ''' </summary>
    Public Property RateWizRND_NearestValue() As Decimal
        Get
            Dim Value As Decimal = 0
            If _RateWizRND.AuxS2 IsNot DBNull.Value Then
                If _RateWizRND.AuxS2 = " " Then
                Else
                    Try
                        Value = CDec(_RateWizRND.AuxS2)
                    Catch ex As Exception

                    End Try
                End If
            End If
            Return Value
        End Get
        Set(ByVal value As Decimal)
            Try
                ' The change check compares text. CStr of a Decimal keeps its scale, so writing
                ' 2.50 after 2.5 stores "2.50" and counts as a change.
                If _RateWizRND.AuxS2 <> CStr(value) Then
                    _RateWizRND.AuxS2 = CStr(value)
                    DataStateChanged(EntityStateEnum.Modified)
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property
    ''' <summary>
    ''' RegA4 packs thirteen Y/N flags into AuxS1, one letter per position. This property is
    ''' position 0.
    ''' </summary>
    Public Property RegA4_ResidentialAddress() As Boolean
        Get
            Dim Value As Boolean = False
            ' The length test is greater than 1 although only position 0 is read, so a
            ' one-character string reads False.
            If _RegA4.AuxS1.Length > 1 Then
                If _RegA4.AuxS1.Substring(0, 1) = "Y" Then Value = True
            End If
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As String = "N"
            If value Then Current = "Y"

            Dim tValue As String = _RegA4.AuxS1
            ' Only a full 13-character string is patched in place. Anything else is replaced with
            ' a fresh string whose other twelve positions are Y, so setting False on an empty
            ' value gives N followed by twelve Y.
            If _RegA4.AuxS1.Length = 13 Then
                tValue = Current & _RegA4.AuxS1.Substring(1, 12)
            Else
                tValue = Current & "YYYYYYYYYYYY"
            End If

            If _RegA4.AuxS1 <> tValue Then
                _RegA4.AuxS1 = tValue
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Position 1 of the RegA4 string, read only when there are at least three characters.
    ''' </summary>
    Public Property RegA4_PostalAddress() As Boolean
        Get
            Dim Value As Boolean = False
            If _RegA4.AuxS1.Length > 2 Then
                If _RegA4.AuxS1.Substring(1, 1) = "Y" Then Value = True
            End If
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As String = "N"
            If value Then Current = "Y"

            Dim tValue As String = _RegA4.AuxS1
            If _RegA4.AuxS1.Length = 13 Then
                ' The pieces have lengths 1 + 1 + 11, which keeps the string at 13 characters. A
                ' short string set False gives Y, then N, then eleven Y.
                tValue = _RegA4.AuxS1.Substring(0, 1) & Current & _RegA4.AuxS1.Substring(2, 11)
            Else
                tValue = "Y" & Current & "YYYYYYYYYYY"
            End If

            If _RegA4.AuxS1 <> tValue Then
                _RegA4.AuxS1 = tValue
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Position 2 of the RegA4 string, read only when there are at least four characters.
    ''' </summary>
    Public Property RegA4_CreditCardNo() As Boolean
        Get
            Dim Value As Boolean = False
            If _RegA4.AuxS1.Length > 3 Then
                If _RegA4.AuxS1.Substring(2, 1) = "Y" Then Value = True
            End If
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As String = "N"
            If value Then Current = "Y"

            Dim tValue As String = _RegA4.AuxS1
            If _RegA4.AuxS1.Length = 13 Then
                ' The pieces have lengths 2 + 1 + 10 = 13. The fallback starts with two Y before
                ' the new letter.
                tValue = _RegA4.AuxS1.Substring(0, 2) & Current & _RegA4.AuxS1.Substring(3, 10)
            Else
                tValue = "YY" & Current & "YYYYYYYYYY"
            End If

            If _RegA4.AuxS1 <> tValue Then
                _RegA4.AuxS1 = tValue
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Position 3 of the RegA4 string, read only when there are at least five characters.
    ''' </summary>
    Public Property RegA4_Nationality() As Boolean
        Get
            Dim Value As Boolean = False
            If _RegA4.AuxS1.Length > 4 Then
                If _RegA4.AuxS1.Substring(3, 1) = "Y" Then Value = True
            End If
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As String = "N"
            If value Then Current = "Y"

            Dim tValue As String = _RegA4.AuxS1
            If _RegA4.AuxS1.Length = 13 Then
                ' The pieces have lengths 3 + 1 + 9 = 13. The fallback has three Y before the new
                ' letter and nine after.
                tValue = _RegA4.AuxS1.Substring(0, 3) & Current & _RegA4.AuxS1.Substring(4, 9)
            Else
                tValue = "YYY" & Current & "YYYYYYYYY"
            End If

            If _RegA4.AuxS1 <> tValue Then
                _RegA4.AuxS1 = tValue
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Position 4 of the RegA4 string, read only when there are at least six characters.
    ''' </summary>
    Public Property RegA4_ID() As Boolean
        Get
            Dim Value As Boolean = False
            If _RegA4.AuxS1.Length > 5 Then
                If _RegA4.AuxS1.Substring(4, 1) = "Y" Then Value = True
            End If
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As String = "N"
            If value Then Current = "Y"

            Dim tValue As String = _RegA4.AuxS1
            If _RegA4.AuxS1.Length = 13 Then
                ' The pieces have lengths 4 + 1 + 8 = 13. The fallback has four Y before the new
                ' letter and eight after.
                tValue = _RegA4.AuxS1.Substring(0, 4) & Current & _RegA4.AuxS1.Substring(5, 8)
            Else
                tValue = "YYYY" & Current & "YYYYYYYY"
            End If

            If _RegA4.AuxS1 <> tValue Then
                _RegA4.AuxS1 = tValue
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Position 5 of the RegA4 string, read only when there are at least seven characters.
    ''' </summary>
    Public Property RegA4_VehicleReg() As Boolean
        Get
            Dim Value As Boolean = False
            If _RegA4.AuxS1.Length > 6 Then
                If _RegA4.AuxS1.Substring(5, 1) = "Y" Then Value = True
            End If
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As String = "N"
            If value Then Current = "Y"

            Dim tValue As String = _RegA4.AuxS1
            If _RegA4.AuxS1.Length = 13 Then
                ' The pieces have lengths 5 + 1 + 7 = 13. The fallback has five Y before the new
                ' letter and seven after.
                tValue = _RegA4.AuxS1.Substring(0, 5) & Current & _RegA4.AuxS1.Substring(6, 7)
            Else
                tValue = "YYYYY" & Current & "YYYYYYY"
            End If

            If _RegA4.AuxS1 <> tValue Then
                _RegA4.AuxS1 = tValue
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Position 6 of the RegA4 string, read only when there are at least eight characters.
    ''' </summary>
    Public Property RegA4_Email() As Boolean
        Get
            Dim Value As Boolean = False
            If _RegA4.AuxS1.Length > 7 Then
                If _RegA4.AuxS1.Substring(6, 1) = "Y" Then Value = True
            End If
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As String = "N"
            If value Then Current = "Y"

            Dim tValue As String = _RegA4.AuxS1
            If _RegA4.AuxS1.Length = 13 Then
                ' The pieces have lengths 6 + 1 + 6 = 13. Setting False on a short value gives six
                ' Y, N, then six Y.
                tValue = _RegA4.AuxS1.Substring(0, 6) & Current & _RegA4.AuxS1.Substring(7, 6)
            Else
                tValue = "YYYYYY" & Current & "YYYYYY"
            End If

            If _RegA4.AuxS1 <> tValue Then
                _RegA4.AuxS1 = tValue
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Position 7 of the RegA4 string, read only when there are at least nine characters.
    ''' </summary>
    Public Property RegA4_TelWork() As Boolean
        Get
            Dim Value As Boolean = False
            If _RegA4.AuxS1.Length > 8 Then
                If _RegA4.AuxS1.Substring(7, 1) = "Y" Then Value = True
            End If
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As String = "N"
            If value Then Current = "Y"

            Dim tValue As String = _RegA4.AuxS1
            If _RegA4.AuxS1.Length = 13 Then
                ' The pieces have lengths 7 + 1 + 5 = 13. The fallback has seven Y before the new
                ' letter and five after.
                tValue = _RegA4.AuxS1.Substring(0, 7) & Current & _RegA4.AuxS1.Substring(8, 5)
            Else
                tValue = "YYYYYYY" & Current & "YYYYY"
            End If

            If _RegA4.AuxS1 <> tValue Then
                _RegA4.AuxS1 = tValue
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Position 8 of the RegA4 string, read only when there are at least ten characters.
    ''' </summary>
    Public Property RegA4_TelHome() As Boolean
        Get
            Dim Value As Boolean = False
            If _RegA4.AuxS1.Length > 9 Then
                If _RegA4.AuxS1.Substring(8, 1) = "Y" Then Value = True
            End If
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As String = "N"
            If value Then Current = "Y"

            Dim tValue As String = _RegA4.AuxS1
            If _RegA4.AuxS1.Length = 13 Then
                ' The pieces have lengths 8 + 1 + 4 = 13. The fallback has eight Y before the new
                ' letter and four after.
                tValue = _RegA4.AuxS1.Substring(0, 8) & Current & _RegA4.AuxS1.Substring(9, 4)
            Else
                tValue = "YYYYYYYY" & Current & "YYYY"
            End If

            If _RegA4.AuxS1 <> tValue Then
                _RegA4.AuxS1 = tValue
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Position 9 of the RegA4 string, read only when there are at least eleven characters.
    ''' </summary>
    Public Property RegA4_TelCell() As Boolean
        Get
            Dim Value As Boolean = False
            If _RegA4.AuxS1.Length > 10 Then
                If _RegA4.AuxS1.Substring(9, 1) = "Y" Then Value = True
            End If
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As String = "N"
            If value Then Current = "Y"

            Dim tValue As String = _RegA4.AuxS1
            If _RegA4.AuxS1.Length = 13 Then
                ' The pieces have lengths 9 + 1 + 3 = 13. The fallback has nine Y before the new
                ' letter and three after.
                tValue = _RegA4.AuxS1.Substring(0, 9) & Current & _RegA4.AuxS1.Substring(10, 3)
            Else
                tValue = "YYYYYYYYY" & Current & "YYY"
            End If

            If _RegA4.AuxS1 <> tValue Then
                _RegA4.AuxS1 = tValue
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Position 10 of the RegA4 string, read only when there are at least twelve characters.
    ''' </summary>
    Public Property RegA4_TelFax() As Boolean
        Get
            Dim Value As Boolean = False
            If _RegA4.AuxS1.Length > 11 Then
                If _RegA4.AuxS1.Substring(10, 1) = "Y" Then Value = True
            End If
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As String = "N"
            If value Then Current = "Y"

            Dim tValue As String = _RegA4.AuxS1
            If _RegA4.AuxS1.Length = 13 Then
                ' The pieces have lengths 10 + 1 + 2 = 13. The fallback has ten Y before the new
                ' letter and two after.
                tValue = _RegA4.AuxS1.Substring(0, 10) & Current & _RegA4.AuxS1.Substring(11, 2)
            Else
                tValue = "YYYYYYYYYY" & Current & "YY"
            End If

            If _RegA4.AuxS1 <> tValue Then
                _RegA4.AuxS1 = tValue
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Position 11 of the RegA4 string, read only when the full thirteen characters are present.
    ''' </summary>
    Public Property RegA4_Birthday() As Boolean
        Get
            Dim Value As Boolean = False
            If _RegA4.AuxS1.Length > 12 Then
                If _RegA4.AuxS1.Substring(11, 1) = "Y" Then Value = True
            End If
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As String = "N"
            If value Then Current = "Y"

            Dim tValue As String = _RegA4.AuxS1
            If _RegA4.AuxS1.Length = 13 Then
                ' The pieces have lengths 11 + 1 + 1 = 13. The fallback has eleven Y, the new
                ' letter, then one Y.
                tValue = _RegA4.AuxS1.Substring(0, 11) & Current & _RegA4.AuxS1.Substring(12, 1)
            Else
                tValue = "YYYYYYYYYYY" & Current & "Y"
            End If

            If _RegA4.AuxS1 <> tValue Then
                _RegA4.AuxS1 = tValue
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Position 12, the last letter of the RegA4 string, read only when the length is exactly 13.
    ''' </summary>
    Public Property RegA4_VatNo() As Boolean
        Get
            Dim Value As Boolean = False
            If _RegA4.AuxS1.Length = 13 Then
                If _RegA4.AuxS1.Substring(12, 1) = "Y" Then Value = True
            End If
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As String = "N"
            If value Then Current = "Y"

            Dim tValue As String = _RegA4.AuxS1
            If _RegA4.AuxS1.Length = 13 Then
                ' Keeps the first twelve letters and replaces the last. The fallback has twelve Y
                ' followed by the new letter.
                tValue = _RegA4.AuxS1.Substring(0, 12) & Current
            Else
                tValue = "YYYYYYYYYYYY" & Current
            End If

            If _RegA4.AuxS1 <> tValue Then
                _RegA4.AuxS1 = tValue
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The slot pairs are used the other way round here: the main switch sits in bAuxS2/AuxS2 and
    ''' RegA5_Preprinted in bAuxS1/AuxS1. Both use On/Off text.
    ''' </summary>
    Public Property RegA5() As Boolean
        Get
            Return _RegA5.bAuxS2
        End Get
        Set(ByVal value As Boolean)
            If _RegA5.bAuxS2 <> value Then
                _RegA5.bAuxS2 = value
                If value = True Then
                    _RegA5.AuxS2 = cOn
                Else
                    _RegA5.AuxS2 = cOff
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Slot pair 1 of the RegA5 record, set independently of RegA5.
    ''' </summary>
    Public Property RegA5_Preprinted() As Boolean
        Get
            Return _RegA5.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _RegA5.bAuxS1 <> value Then
                _RegA5.bAuxS1 = value
                If value = True Then
                    _RegA5.AuxS1 = cOn
                Else
                    _RegA5.AuxS1 = cOff
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the ResGroup record.
    ''' </summary>
    Public Property ResGroup() As Boolean
        Get
            Return _ResGroup.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _ResGroup.bAuxS1 <> value Then
                _ResGroup.bAuxS1 = value
                If value = True Then
                    _ResGroup.AuxS1 = cYes
                Else
                    _ResGroup.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the RoomSwap record.
    ''' </summary>
    Public Property RoomSwap() As Boolean
        Get
            Return _RoomSwap.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _RoomSwap.bAuxS1 <> value Then
                _RoomSwap.bAuxS1 = value
                If value = True Then
                    _RoomSwap.AuxS1 = cYes
                Else
                    _RoomSwap.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the Segment record.
    ''' </summary>
    Public Property Segment() As Boolean
        Get
            Return _Segment.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _Segment.bAuxS1 <> value Then
                _Segment.bAuxS1 = value
                If value = True Then
                    _Segment.AuxS1 = cYes
                Else
                    _Segment.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the SmokeStat record.
    ''' </summary>
    Public Property SmokeStat() As Boolean
        Get
            Return _SmokeStat.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _SmokeStat.bAuxS1 <> value Then
                _SmokeStat.bAuxS1 = value
                If value = True Then
                    _SmokeStat.AuxS1 = cYes
                Else
                    _SmokeStat.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the Timeshare record.
    ''' </summary>
    Public Property Timeshare() As Boolean
        Get
            Return _Timeshare.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _Timeshare.bAuxS1 <> value Then
                _Timeshare.bAuxS1 = value
                If value = True Then
                    _Timeshare.AuxS1 = cYes
                Else
                    _Timeshare.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the UseDept record.
    ''' </summary>
    Public Property UseDept() As Boolean
        Get
            Return _UseDept.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _UseDept.bAuxS1 <> value Then
                _UseDept.bAuxS1 = value
                If value = True Then
                    _UseDept.AuxS1 = cYes
                Else
                    _UseDept.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the UserAtt record.
    ''' </summary>
    Public Property UserAtt() As Boolean
        Get
            Return _UserAtt.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _UserAtt.bAuxS1 <> value Then
                _UserAtt.bAuxS1 = value
                If value = True Then
                    _UserAtt.AuxS1 = cYes
                Else
                    _UserAtt.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Backed by the record loaded under "ValSleep", with Yes/No text in AuxS1.
    ''' </summary>
    Public Property ValSleepers() As Boolean
        Get
            Return _ValSleep.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _ValSleep.bAuxS1 <> value Then
                _ValSleep.bAuxS1 = value
                If value = True Then
                    _ValSleep.AuxS1 = cYes
                Else
                    _ValSleep.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' AuxL1 stores the DayOfWeek number plus one, so Sunday (0) is stored as 1 and Saturday (6) as
    ''' 7. A stored 0 reads back as the unnamed value -1.
    ''' </summary>
    Public Property WeekStart_Day() As DayOfWeek
        Get
            Return CType(_WeekStart.AuxL1 - 1, DayOfWeek)
        End Get
        Set(ByVal value As DayOfWeek)
            ' For a DayOfWeek value, GetHashCode yields its underlying number, so Monday (1) is
            ' compared and stored as 2.
            If _WeekStart.AuxL1 <> value.GetHashCode + 1 Then
                _WeekStart.AuxL1 = value.GetHashCode + 1
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Raw access to the same AuxL1 number that WeekStart_Day reads, on the 1 to 7 scale. No range
    ''' is checked.
    ''' </summary>
    Public Property WeekStart_DayNo() As Integer
        Get
            Return _WeekStart.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _WeekStart.AuxL1 <> value Then
                _WeekStart.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The integer in AuxL1 of the WeekTot record is stored as given.
    ''' </summary>
    Public Property WeekTot() As Integer
        Get
            Return _WeekTot.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _WeekTot.AuxL1 <> value Then
                _WeekTot.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The month number is range checked against 1 to 12 under "YearStart_Month" and stored
    ''' whatever the check records. YearStart_MonthName reads the same AuxL1.
    ''' </summary>
    Public Property YearStart_Month() As Integer
        Get
            Return _YearStart.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _YearStart.AuxL1 <> value Then
                Dim ValidationValueName As String = "YearStart_Month"
                '******************************************************************************
                ' run required field validations
                '******************************************************************************
                ValidationInstance.ValidationClear(ValidationValueName)

                '******************************************************************************
                ' Range validation
                '******************************************************************************
                ValidationInstance.ValidationRangeValue(ValidationValueName, value, 1, 12)

                _YearStart.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The year is kept as text in AuxS2, while AuxL1 of the same record holds the month.
    ''' </summary>
    Public Property YearStart_CurrYear() As Integer
        Get
            Dim Value As Integer = 2008
            Try
                ' CInt fails on empty or non-numeric text. The error is caught, so the getter
                ' returns its default of 2008 instead.
                Value = CInt(_YearStart.AuxS2)
            Catch ex As Exception

            End Try
            Return Value
        End Get
        Set(ByVal value As Integer)
            ' The Try also wraps the validation calls, so an exception from them is ignored and
            ' the year is not stored.
            Try
                If _YearStart.AuxS2 <> CStr(value) Then
                    Dim ValidationValueName As String = "YearStart_CurrYear"
                    '******************************************************************************
                    ' run required field validations
                    '******************************************************************************
                    ValidationInstance.ValidationClear(ValidationValueName)

                    '******************************************************************************
                    ' range validation
                    '******************************************************************************
                    ValidationInstance.ValidationRangeValue(ValidationValueName, value, 2007, 2099)

                    _YearStart.AuxS2 = CStr(value)
                    DataStateChanged(EntityStateEnum.Modified)
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property
    ''' <summary>
    ''' MonthName returns the month's name in the current culture. Any AuxL1 outside 1 to 12 reads
    ''' as the name of month 7.
    ''' </summary>
    Public Property YearStart_MonthName() As String
        Get
            Dim Value As String = MonthName(7)
            If (_YearStart.AuxL1 > 0) And (_YearStart.AuxL1 < 13) Then Value = MonthName(_YearStart.AuxL1)

            Return Value
        End Get
        Set(ByVal value As String)
            Dim Current As Integer = 7
            ' Matching ignores case, so "march" selects 3 under an English culture. Text that
            ' matches no month name selects 7.
            For i As Integer = 1 To 12
                If (MonthName(i).ToUpper = value.ToUpper) Then
                    Current = i
                    Exit For
                End If
            Next

            If _YearStart.AuxL1 <> Current Then
                _YearStart.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The integer in AuxL1 of the YearTot record is stored as given.
    ''' </summary>
    Public Property YearTot() As Integer
        Get
            Return _YearTot.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _YearTot.AuxL1 <> value Then
                _YearTot.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The CardLock record holds this switch in slot pair 1, the address text in AuxS2 and the
    ''' socket number in AuxL2.
    ''' </summary>
    Public Property CardLock() As Boolean
        Get
            Return _CardLock.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _CardLock.bAuxS1 <> value Then
                _CardLock.bAuxS1 = value
                If value = True Then
                    _CardLock.AuxS1 = cYes
                Else
                    _CardLock.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Address text in AuxS2, stored without any format check.
    ''' </summary>
    Public Property CardLock_IPaddress() As String
        Get
            Return _CardLock.AuxS2
        End Get
        Set(ByVal value As String)
            If _CardLock.AuxS2 <> value Then
                _CardLock.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The socket number lives in AuxL2 of the CardLock record and is stored as given.
    ''' </summary>
    Public Property CardLock_Socket() As Integer
        Get
            Return _CardLock.AuxL2
        End Get
        Set(ByVal value As Integer)
            If _CardLock.AuxL2 <> value Then
                _CardLock.AuxL2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The separate CardLock1 record holds this flag in slot pair 1, CardLock_ExtendedAccess in
    ''' slot pair 2, and the checkout time in its integer and date slots.
    ''' </summary>
    Public Property CardLock_UserGroup() As Boolean
        Get
            Return _CardLock1.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _CardLock1.bAuxS1 <> value Then
                _CardLock1.bAuxS1 = value
                If value = True Then
                    _CardLock1.AuxS1 = cYes
                Else
                    _CardLock1.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Slot pair 2 of the CardLock1 record, with Yes/No text in AuxS2.
    ''' </summary>
    Public Property CardLock_ExtendedAccess() As Boolean
        Get
            Return _CardLock1.bAuxS2
        End Get
        Set(ByVal value As Boolean)
            If _CardLock1.bAuxS2 <> value Then
                _CardLock1.bAuxS2 = value
                If value = True Then
                    _CardLock1.AuxS2 = cYes
                Else
                    _CardLock1.AuxS2 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only the hour (AuxL1) and minute (AuxL2) carry meaning. The getter places them on a fixed
    ''' date with zero seconds.
    ''' </summary>
    Public Property CardLock_CheckoutTime() As Date
        Get
            ' The Date constructor throws ArgumentOutOfRangeException when the stored hour is
            ' outside 0 to 23 or the minute is outside 0 to 59.
            Dim value As Date = New Date(2099, 12, 31, _CardLock1.AuxL1, _CardLock1.AuxL2, 0)
            Return value
        End Get
        Set(ByVal value As Date)
            ' The change check uses the full AuxDate1 value, so setting the same hour and minute
            ' on a different day still counts as a change and marks the object Modified.
            If _CardLock1.AuxDate1 <> value Then
                _CardLock1.AuxDate1 = value
                _CardLock1.AuxL1 = value.Hour
                _CardLock1.AuxL2 = value.Minute
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Kept in AuxS1 of a third record, CardLock2, and stored as given.
    ''' </summary>
    Public Property CardLock_LicKey() As String
        Get
            Return _CardLock2.AuxS1
        End Get
        Set(ByVal value As String)
            If _CardLock2.AuxS1 <> value Then
                _CardLock2.AuxS1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Conf record holds this switch in slot pair 1 and a key string in AuxS2.
    ''' </summary>
    Public Property Conf() As Boolean
        Get
            Return _Conf.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _Conf.bAuxS1 <> value Then
                _Conf.bAuxS1 = value
                If value = True Then
                    _Conf.AuxS1 = cYes
                Else
                    _Conf.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Plain text in AuxS2 of the Conf record.
    ''' </summary>
    Public Property Conf_LicKey() As String
        Get
            Return _Conf.AuxS2
        End Get
        Set(ByVal value As String)
            If _Conf.AuxS2 <> value Then
                _Conf.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The ConfRoom record holds two independent print flags, this one in slot pair 1.
    ''' </summary>
    Public Property ConfRoom_PrintRoomNo() As Boolean
        Get
            Return _ConfRoom.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _ConfRoom.bAuxS1 <> value Then
                _ConfRoom.bAuxS1 = value
                If value = True Then
                    _ConfRoom.AuxS1 = cYes
                Else
                    _ConfRoom.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Slot pair 2 of the ConfRoom record, with Yes/No text in AuxS2.
    ''' </summary>
    Public Property ConfRoom_PrintRoomRate() As Boolean
        Get
            Return _ConfRoom.bAuxS2
        End Get
        Set(ByVal value As Boolean)
            If _ConfRoom.bAuxS2 <> value Then
                _ConfRoom.bAuxS2 = value
                If value = True Then
                    _ConfRoom.AuxS2 = cYes
                Else
                    _ConfRoom.AuxS2 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Although _DayTot is declared among the end-of-day fields, its record is loaded and saved
    ''' with the standard group.
    ''' </summary>
    Public Property DayTot() As Integer
        Get
            Return _DayTot.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _DayTot.AuxL1 <> value Then
                _DayTot.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the InclComp record.
    ''' </summary>
    Public Property InclComp() As Boolean
        Get
            Return _InclComp.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _InclComp.bAuxS1 <> value Then
                _InclComp.bAuxS1 = value
                If value = True Then
                    _InclComp.AuxS1 = cYes
                Else
                    _InclComp.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the InclCompPr record.
    ''' </summary>
    Public Property InclCompPr() As Boolean
        Get
            Return _InclCompPr.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _InclCompPr.bAuxS1 <> value Then
                _InclCompPr.bAuxS1 = value
                If value = True Then
                    _InclCompPr.AuxS1 = cYes
                Else
                    _InclCompPr.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the InclUna record.
    ''' </summary>
    Public Property InclUna() As Boolean
        Get
            Return _InclUna.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _InclUna.bAuxS1 <> value Then
                _InclUna.bAuxS1 = value
                If value = True Then
                    _InclUna.AuxS1 = cYes
                Else
                    _InclUna.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the InclUnaPr record.
    ''' </summary>
    Public Property InclUnaPr() As Boolean
        Get
            Return _InclUnaPr.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _InclUnaPr.bAuxS1 <> value Then
                _InclUnaPr.bAuxS1 = value
                If value = True Then
                    _InclUnaPr.AuxS1 = cYes
                Else
                    _InclUnaPr.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the MealV record.
    ''' </summary>
    Public Property MealV() As Boolean
        Get
            Return _MealV.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _MealV.bAuxS1 <> value Then
                _MealV.bAuxS1 = value
                If value = True Then
                    _MealV.AuxS1 = cYes
                Else
                    _MealV.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The enable flag is a 0/1 integer in AuxL2, not the boolean twin. Only 1 reads True.
    ''' </summary>
    Public Property PABX() As Boolean
        Get
            Dim Value As Boolean = False
            If _PABX.AuxL2 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            If _PABX.AuxL2 <> Current Then
                _PABX.AuxL2 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Address text in AuxS2 of the PABX record.
    ''' </summary>
    Public Property PABX_IPaddress() As String
        Get
            Return _PABX.AuxS2
        End Get
        Set(ByVal value As String)
            If _PABX.AuxS2 <> value Then
                _PABX.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The port number in AuxL1 of the PABX record is stored as given.
    ''' </summary>
    Public Property PABX_Port() As Integer
        Get
            Return _PABX.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _PABX.AuxL1 <> value Then
                _PABX.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A separate record whose AuxL1 integer is stored as given.
    ''' </summary>
    Public Property PABXkeep() As Integer
        Get
            Return _PABXkeep.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _PABXkeep.AuxL1 <> value Then
                _PABXkeep.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the AccEntry record.
    ''' </summary>
    Public Property AccEntry() As Boolean
        Get
            Return _AccEntry.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _AccEntry.bAuxS1 <> value Then
                _AccEntry.bAuxS1 = value
                If value = True Then
                    _AccEntry.AuxS1 = cYes
                Else
                    _AccEntry.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses Yes/No text in AuxS1 of the RateFollow record.
    ''' </summary>
    Public Property RateFollow() As Boolean
        Get
            Return _RateFollow.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _RateFollow.bAuxS1 <> value Then
                _RateFollow.bAuxS1 = value
                If value = True Then
                    _RateFollow.AuxS1 = cYes
                Else
                    _RateFollow.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
#End Region

#Region "User Settings"
    ''' <summary>
    ''' Held in the per-user record, so it is available only after GetUserSettings. The stored text
    ''' is the Y/N pair.
    ''' </summary>
    Public Property Email() As Boolean
        Get
            Return _Email.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _Email.bAuxS1 <> value Then
                _Email.bAuxS1 = value
                If value = True Then
                    _Email.AuxS1 = cY
                Else
                    _Email.AuxS1 = cN
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A 0/1 flag in AuxL1 of the same per-user Email record. Only 1 reads True.
    ''' </summary>
    Public Property Email_AutoLogon() As Boolean
        Get
            Dim Value As Boolean = False
            If _Email.AuxL1 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            If _Email.AuxL1 <> Current Then
                _Email.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
#End Region

#Region "Workstation Settings"
    ''' <summary>
    ''' A 0/1 flag in AuxL1. Only 1 reads True.
    ''' </summary>
    Public Property CustomCon() As Boolean
        Get
            Dim Value As Boolean = False
            If _CustomCon.AuxL1 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            If _CustomCon.AuxL1 <> Current Then
                _CustomCon.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The report name text is kept in AuxS1 of the CustomCon record.
    ''' </summary>
    Public Property CustomCon_RepName() As String
        Get
            Return _CustomCon.AuxS1
        End Get
        Set(ByVal value As String)
            If _CustomCon.AuxS1 <> value Then
                _CustomCon.AuxS1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A 0/1 flag in AuxL1 of the workstation-keyed CustomConP record.
    ''' </summary>
    Public Property CustomConP_Print_Immediatly() As Boolean
        Get
            Dim Value As Boolean = False
            If _CustomConP.AuxL1 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            If _CustomConP.AuxL1 <> Current Then
                _CustomConP.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A 0/1 flag in AuxL2 of the same CustomConP record.
    ''' </summary>
    Public Property CustomConP_DefaultPrinter() As Boolean
        Get
            Dim Value As Boolean = False
            If _CustomConP.AuxL2 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then
                Current = 1
                ' Choosing the default printer first empties the stored printer name, which marks
                ' the object Modified if a name was present. Setting False leaves the name empty.
                CustomConP_Printer_Name = ""
            End If
            If _CustomConP.AuxL2 <> Current Then
                _CustomConP.AuxL2 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Printer name text in AuxS2 of CustomConP. Setting a name does not turn the default-printer
    ''' flag off.
    ''' </summary>
    Public Property CustomConP_Printer_Name() As String
        Get
            Return _CustomConP.AuxS2
        End Get
        Set(ByVal value As String)
            If _CustomConP.AuxS2 <> value Then
                _CustomConP.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A 0/1 flag in AuxL1 of the workstation-keyed CustomInv1 record.
    ''' </summary>
    Public Property CustomInv1() As Boolean
        Get
            Dim Value As Boolean = False
            If _CustomInv1.AuxL1 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            If _CustomInv1.AuxL1 <> Current Then
                _CustomInv1.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike CustomCon, this report name is held in AuxS2.
    ''' </summary>
    Public Property CustomInv1_RepName() As String
        Get
            Return _CustomInv1.AuxS2
        End Get
        Set(ByVal value As String)
            If _CustomInv1.AuxS2 <> value Then
                _CustomInv1.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The name sits in AuxS2 of the separate CustomInv2 record. No switch property is defined for
    ''' that record.
    ''' </summary>
    Public Property CustomInv2_RepName() As String
        Get
            Return _CustomInv2.AuxS2
        End Get
        Set(ByVal value As String)
            If _CustomInv2.AuxS2 <> value Then
                _CustomInv2.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A 0/1 flag in AuxL1 of the workstation-keyed CustomInvP record.
    ''' </summary>
    Public Property CustomInvP_Print_Immediatly() As Boolean
        Get
            Dim Value As Boolean = False
            If _CustomInvP.AuxL1 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            If _CustomInvP.AuxL1 <> Current Then
                _CustomInvP.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A 0/1 flag in AuxL2. Setting it True empties CustomInvP_Printer_Name first.
    ''' </summary>
    Public Property CustomInvP_DefaultPrinter() As Boolean
        Get
            Dim Value As Boolean = False
            If _CustomInvP.AuxL2 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then
                Current = 1
                ' The name is cleared through its property, so its own change check decides
                ' whether this counts as a modification.
                CustomInvP_Printer_Name = ""
            End If
            If _CustomInvP.AuxL2 <> Current Then
                _CustomInvP.AuxL2 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Printer name text in AuxS2 of CustomInvP.
    ''' </summary>
    Public Property CustomInvP_Printer_Name() As String
        Get
            Return _CustomInvP.AuxS2
        End Get
        Set(ByVal value As String)
            If _CustomInvP.AuxS2 <> value Then
                _CustomInvP.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A 0/1 flag in AuxL1 of the CustomPFI record, which is shared rather than keyed per
    ''' workstation.
    ''' </summary>
    Public Property CustomPFI() As Boolean
        Get
            Dim Value As Boolean = False
            If _CustomPFI.AuxL1 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            If _CustomPFI.AuxL1 <> Current Then
                _CustomPFI.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Report name text in AuxS1 of the CustomPFI record.
    ''' </summary>
    Public Property CustomPFI_RepName() As String
        Get
            Return _CustomPFI.AuxS1
        End Get
        Set(ByVal value As String)
            If _CustomPFI.AuxS1 <> value Then
                _CustomPFI.AuxS1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A 0/1 flag in AuxL1 of the workstation-keyed CustomPFIP record.
    ''' </summary>
    Public Property CustomPFIP_Print_Immediatly() As Boolean
        Get
            Dim Value As Boolean = False
            If _CustomPFIP.AuxL1 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            If _CustomPFIP.AuxL1 <> Current Then
                _CustomPFIP.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A 0/1 flag in AuxL2. Setting it True empties CustomPFIP_Printer_Name first.
    ''' </summary>
    Public Property CustomPFIP_DefaultPrinter() As Boolean
        Get
            Dim Value As Boolean = False
            If _CustomPFIP.AuxL2 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then
                Current = 1
                CustomPFIP_Printer_Name = ""
            End If
            If _CustomPFIP.AuxL2 <> Current Then
                _CustomPFIP.AuxL2 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Printer name text in AuxS2 of CustomPFIP.
    ''' </summary>
    Public Property CustomPFIP_Printer_Name() As String
        Get
            Return _CustomPFIP.AuxS2
        End Get
        Set(ByVal value As String)
            If _CustomPFIP.AuxS2 <> value Then
                _CustomPFIP.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A 0/1 flag in AuxL1 of the CustomReg record, which is created by name alone.
    ''' </summary>
    Public Property CustomReg() As Boolean
        Get
            Dim Value As Boolean = False
            If _CustomReg.AuxL1 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            If _CustomReg.AuxL1 <> Current Then
                _CustomReg.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Report name text in AuxS1 of the CustomReg record.
    ''' </summary>
    Public Property CustomReg_RepName() As String
        Get
            Return _CustomReg.AuxS1
        End Get
        Set(ByVal value As String)
            If _CustomReg.AuxS1 <> value Then
                _CustomReg.AuxS1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A 0/1 flag in AuxL1 of the workstation-keyed CustomRegP record.
    ''' </summary>
    Public Property CustomRegP_Print_Immediatly() As Boolean
        Get
            Dim Value As Boolean = False
            If _CustomRegP.AuxL1 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            If _CustomRegP.AuxL1 <> Current Then
                _CustomRegP.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A 0/1 flag in AuxL2. Setting it True empties CustomRegP_Printer_Name first.
    ''' </summary>
    Public Property CustomRegP_DefaultPrinter() As Boolean
        Get
            Dim Value As Boolean = False
            If _CustomRegP.AuxL2 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then
                Current = 1
                CustomRegP_Printer_Name = ""
            End If
            If _CustomRegP.AuxL2 <> Current Then
                _CustomRegP.AuxL2 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Printer name text in AuxS2 of CustomRegP.
    ''' </summary>
    Public Property CustomRegP_Printer_Name() As String
        Get
            Return _CustomRegP.AuxS2
        End Get
        Set(ByVal value As String)
            If _CustomRegP.AuxS2 <> value Then
                _CustomRegP.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A 0/1 flag in AuxL1 of the CustomStm record. Only 1 reads True.
    ''' </summary>
    Public Property CustomStm() As Boolean
        Get
            Dim Value As Boolean = False
            If _CustomStm.AuxL1 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            If _CustomStm.AuxL1 <> Current Then
                _CustomStm.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Report name text in AuxS1 of the CustomStm record.
    ''' </summary>
    Public Property CustomStm_RepName() As String
        Get
            Return _CustomStm.AuxS1
        End Get
        Set(ByVal value As String)
            If _CustomStm.AuxS1 <> value Then
                _CustomStm.AuxS1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Report name text in AuxS1 of the separate CustomStmA record, which has no switch property.
    ''' </summary>
    Public Property CustomStmA_RepName() As String
        Get
            Return _CustomStmA.AuxS1
        End Get
        Set(ByVal value As String)
            If _CustomStmA.AuxS1 <> value Then
                _CustomStmA.AuxS1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A 0/1 flag in AuxL1 of the workstation-keyed CustomStmP record.
    ''' </summary>
    Public Property CustomStmP_Print_Immediatly() As Boolean
        Get
            Dim Value As Boolean = False
            If _CustomStmP.AuxL1 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then Current = 1
            If _CustomStmP.AuxL1 <> Current Then
                _CustomStmP.AuxL1 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A 0/1 flag in AuxL2. Setting it True empties CustomStmP_Printer_Name first.
    ''' </summary>
    Public Property CustomStmP_DefaultPrinter() As Boolean
        Get
            Dim Value As Boolean = False
            If _CustomStmP.AuxL2 = 1 Then Value = True
            Return Value
        End Get
        Set(ByVal value As Boolean)
            Dim Current As Integer = 0
            If value = True Then
                Current = 1
                CustomStmP_Printer_Name = ""
            End If
            If _CustomStmP.AuxL2 <> Current Then
                _CustomStmP.AuxL2 = Current
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Printer name text in AuxS2 of CustomStmP.
    ''' </summary>
    Public Property CustomStmP_Printer_Name() As String
        Get
            Return _CustomStmP.AuxS2
        End Get
        Set(ByVal value As String)
            If _CustomStmP.AuxS2 <> value Then
                _CustomStmP.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
#End Region

#Region "End of Day Settings"
    'Maximum number of backup schedules is 6
    Public ReadOnly Property BackSched(ByVal index As Integer) As Boolean
        Get
            ' A schedule counts as present when its path text in AuxS1 is not blank after
            ' trimming. An all-space path reads False.
            Dim Value As Boolean = False
            If _BackSched(index).AuxS1 IsNot DBNull.Value Then
                If _BackSched(index).AuxS1.Trim = "" Then
                Else
                    Value = True
                End If
            End If
            Return Value
        End Get
    End Property

    ''' <summary>
    ''' Returns String.Empty for a blank or all-space path, and the stored text unchanged otherwise.
    ''' </summary>
    Public Property BackSched_Path(ByVal index As Integer) As String
        Get
            Dim Value As String = String.Empty
            If _BackSched(index).AuxS1 IsNot DBNull.Value Then
                If _BackSched(index).AuxS1.Trim = "" Then
                Else
                    Value = _BackSched(index).AuxS1
                End If
            End If
            Return Value
        End Get
        Set(ByVal value As String)
            ' The setter stores the text as given, so a path of spaces is kept but reads back as
            ' empty.
            If _BackSched(index).AuxS1 <> value Then
                _BackSched(index).AuxS1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The run time is held twice: as the full value in AuxDate1 and as the time-of-day text in
    ''' AuxS2.
    ''' </summary>
    Public Property BackSched_Time(ByVal index As Integer) As DateTime
        Get
            Return _BackSched(index).AuxDate1
        End Get
        Set(ByVal value As DateTime)
            If _BackSched(index).AuxDate1 <> value Then
                _BackSched(index).AuxDate1 = value
                ' TimeSpan.ToString gives hours, minutes and seconds, so 14:30 is stored as
                ' "14:30:00" and the date part is dropped from the text.
                _BackSched(index).AuxS2 = value.TimeOfDay.ToString
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The fixed-index wrappers 0 to 5 pass through to the indexed properties. Slot 0 is the record
    ''' numbered 1, and so on up to slot 5, which is record 6.
    ''' </summary>
    Public Property BackSched_Path0() As String
        Get
            Return BackSched_Path(0)
        End Get
        Set(ByVal value As String)
            BackSched_Path(0) = value
        End Set
    End Property
    Public Property BackSched_Time0() As Date
        Get
            Return BackSched_Time(0)
        End Get
        Set(ByVal value As Date)
            BackSched_Time(0) = value
        End Set
    End Property
    ''' <summary>
    ''' Slot 1, holding the schedule record numbered 2.
    ''' </summary>
    Public Property BackSched_Path1() As String
        Get
            Return BackSched_Path(1)
        End Get
        Set(ByVal value As String)
            BackSched_Path(1) = value
        End Set
    End Property
    Public Property BackSched_Time1() As Date
        Get
            Return BackSched_Time(1)
        End Get
        Set(ByVal value As Date)
            BackSched_Time(1) = value
        End Set
    End Property
    ''' <summary>
    ''' Slot 2, holding the schedule record numbered 3.
    ''' </summary>
    Public Property BackSched_Path2() As String
        Get
            Return BackSched_Path(2)
        End Get
        Set(ByVal value As String)
            BackSched_Path(2) = value
        End Set
    End Property
    Public Property BackSched_Time2() As Date
        Get
            Return BackSched_Time(2)
        End Get
        Set(ByVal value As Date)
            BackSched_Time(2) = value
        End Set
    End Property
    ''' <summary>
    ''' Slot 3, holding the schedule record numbered 4.
    ''' </summary>
    Public Property BackSched_Path3() As String
        Get
            Return BackSched_Path(3)
        End Get
        Set(ByVal value As String)
            BackSched_Path(3) = value
        End Set
    End Property
    Public Property BackSched_Time3() As Date
        Get
            Return BackSched_Time(3)
        End Get
        Set(ByVal value As Date)
            BackSched_Time(3) = value
        End Set
    End Property
    ''' <summary>
    ''' Slot 4, holding the schedule record numbered 5.
    ''' </summary>
    Public Property BackSched_Path4() As String
        Get
            Return BackSched_Path(4)
        End Get
        Set(ByVal value As String)
            BackSched_Path(4) = value
        End Set
    End Property
    Public Property BackSched_Time4() As Date
        Get
            Return BackSched_Time(4)
        End Get
        Set(ByVal value As Date)
            BackSched_Time(4) = value
        End Set
    End Property
    ''' <summary>
    ''' Slot 5, holding the schedule record numbered 6, the last one GetEODSettings loads.
    ''' </summary>
    Public Property BackSched_Path5() As String
        Get
            Return BackSched_Path(5)
        End Get
        Set(ByVal value As String)
            BackSched_Path(5) = value
        End Set
    End Property
    Public Property BackSched_Time5() As Date
        Get
            Return BackSched_Time(5)
        End Get
        Set(ByVal value As Date)
            BackSched_Time(5) = value
        End Set
    End Property
    ''' <summary>
    ''' Path text in AuxS1 of the Backup record, kept apart from the per-schedule paths.
    ''' </summary>
    Public Property Backup_Path() As String
        Get
            Return _Backup.AuxS1
        End Get
        Set(ByVal value As String)
            If _Backup.AuxS1 <> value Then
                _Backup.AuxS1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The EODemail record holds this On/Off-style switch (Yes/No text), the SMTP host text in
    ''' AuxS2, and the two ports in AuxL1 and AuxL2.
    ''' </summary>
    Public Property EODemail() As Boolean
        Get
            Return _EODemail.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _EODemail.bAuxS1 <> value Then
                _EODemail.bAuxS1 = value
                If value = True Then
                    _EODemail.AuxS1 = cYes
                Else
                    _EODemail.AuxS1 = cNo
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Host text in AuxS2, stored without any format check.
    ''' </summary>
    Public Property EODemail_SMTP() As String
        Get
            Return _EODemail.AuxS2
        End Get
        Set(ByVal value As String)
            If _EODemail.AuxS2 <> value Then
                _EODemail.AuxS2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The SMTP port in AuxL1, stored as given.
    ''' </summary>
    Public Property EODemail_SMTP_port() As Integer
        Get
            Return _EODemail.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _EODemail.AuxL1 <> value Then
                _EODemail.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The POP port in AuxL2 of the same record, stored as given.
    ''' </summary>
    Public Property EODmail_POP_port() As Integer
        Get
            Return _EODemail.AuxL2
        End Get
        Set(ByVal value As Integer)
            If _EODemail.AuxL2 <> value Then
                _EODemail.AuxL2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Private so that callers go through EODtime_DateTime. The hour is kept in AuxL1.
    ''' </summary>
    Private Property EODtime_Hour() As Integer
        Get
            Return _EODtime.AuxL1
        End Get
        Set(ByVal value As Integer)
            If _EODtime.AuxL1 <> value Then
                _EODtime.AuxL1 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Private minute store in AuxL2 of the EODtime record.
    ''' </summary>
    Private Property EODtime_Min() As Integer
        Get
            Return _EODtime.AuxL2
        End Get
        Set(ByVal value As Integer)
            If _EODtime.AuxL2 <> value Then
                _EODtime.AuxL2 = value
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

    Public Property EODtime_DateTime() As Date
        Get
            ' Only the hour and minute matter, placed on a fixed date. A stored hour outside 0 to
            ' 23 or minute outside 0 to 59 makes the constructor throw.
            Dim value As Date = New Date(2099, 12, 31, EODtime_Hour, EODtime_Min, 0)
            Return value
        End Get
        Set(ByVal Value As Date)
            ' The hour and minute go through the private properties, which mark the object
            ' Modified when they change. AuxDate1 is then written directly with no state change,
            ' so a new date with the same time leaves the object Unchanged.
            EODtime_Hour = Value.Hour
            EODtime_Min = Value.Minute
            _EODtime.AuxDate1 = Value
        End Set
    End Property

    ''' <summary>
    ''' A fixed caption that reads no record, so it works before GetEODSettings.
    ''' </summary>
    Public ReadOnly Property EODtime_DateTime_Text() As String
        Get
            Return "Time to Run EOD"
        End Get
    End Property

    ''' <summary>
    ''' Uses On/Off text in AuxS1 of the EODwarn record.
    ''' </summary>
    Public Property EODwarn() As Boolean
        Get
            Return _EODwarn.bAuxS1
        End Get
        Set(ByVal value As Boolean)
            If _EODwarn.bAuxS1 <> value Then
                _EODwarn.bAuxS1 = value
                If value = True Then
                    _EODwarn.AuxS1 = cOn
                Else
                    _EODwarn.AuxS1 = cOff
                End If

                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The same pattern as CardLock_CheckoutTime: the getter rebuilds the time from AuxL1 and
    ''' AuxL2, while the setter's change check uses AuxDate1.
    ''' </summary>
    Public Property EODwarn_Time() As Date
        Get
            Dim value As Date = New Date(2099, 12, 31, _EODwarn.AuxL1, _EODwarn.AuxL2, 0)
            Return value
        End Get
        Set(ByVal value As Date)
            If _EODwarn.AuxDate1 <> value Then
                _EODwarn.AuxDate1 = value
                _EODwarn.AuxL1 = value.Hour
                _EODwarn.AuxL2 = value.Minute
                DataStateChanged(EntityStateEnum.Modified)
            End If
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Browsable(False) hides these flags from designer property grids. This one can be set only
    ''' from inside the class, by GetStandardSettings.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property HaveStandardSettings() As Boolean
        Get
            Return _HaveStandardSettings
        End Get
        Private Set(ByVal value As Boolean)
            _HaveStandardSettings = value
        End Set
    End Property
    ''' <summary>
    ''' Set only by GetUserSettings. It returns the _HaveUserSttings field.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property HaveUserSettings() As Boolean
        Get
            Return _HaveUserSttings
        End Get
        Private Set(ByVal value As Boolean)
            _HaveUserSttings = value
        End Set
    End Property
    ''' <summary>
    ''' The setter is public here, so callers can also change this flag without loading the
    ''' workstation group.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property HaveWorkstationSettings() As Boolean
        Get
            Return _HaveWorkstationSettings
        End Get
        Set(ByVal value As Boolean)
            _HaveWorkstationSettings = value
        End Set
    End Property
    ''' <summary>
    ''' The setter is public, like HaveWorkstationSettings. GetEODSettings sets the flag True.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property HaveEODSettings() As Boolean
        Get
            Return _HaveEODSettings
        End Get
        Set(ByVal value As Boolean)
            _HaveEODSettings = value
        End Set
    End Property

    ''' <summary>
    ''' A private constructor, so instances come only from Create. No Options record is loaded at
    ''' this point.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Returns an empty instance. The caller must then run the Get… method of each group it needs
    ''' before using that group's properties.
    ''' </summary>
    Public Shared Function Create() As GMsettings
        Dim Value As New GMsettings
        Return Value
    End Function

    ''' <summary>
    ''' Replaces every standard-group field with the record that Options.Create returns for its key.
    ''' A second call therefore discards unsaved edits held in the old records.
    ''' </summary>
    Public Sub GetStandardSettings()
        _BusDate = Options.Create("BusDate")
        _EnqRank = Options.Create("EnqRank")
        ' The key strings are the only thing that tells these records apart in this class, so they
        ' must stay exactly as written even where they differ from the field names.
        _ResMan = Options.Create("ResMandit")
        _MaxScreen = Options.Create("MaxScreens")
        _HolderSeq = Options.Create("HolderSeq")
        _RateGroups = Options.Create("RateGroups")
        _Refunds = Options.Create("Refunds")
        _Accom = Options.Create("Accom")
        _Banking = Options.Create("Banking")
        _DualRate = Options.Create("DualRate")
        _HouseKeeping = Options.Create("HouseKeep")
        _ConfLoc = Options.Create("ConfLoc")
        _FlexRate = Options.Create("FlexRate")
        _EnforceAdd = Options.Create("EnforceAdd")
        _Agents = Options.Create("Agents")
        _GroupID = Options.Create("GroupID")
        _VATno = Options.Create("VATno")
        _PayRefund = Options.Create("PayRefund")
        _AccountAdd = Options.Create("AccountAdd")
        _ADSL = Options.Create("ADSL")
        _Afternoon = Options.Create("Afternoon")
        _AgentRR = Options.Create("AgentRR")
        _AllDay = Options.Create("AllDay")
        ' The AutoPost and AutoSplit fields load the keys "AuotPost" and "AuotSplit", spelled that
        ' way.
        _AutoPost = Options.Create("AuotPost")
        _AutoSplit = Options.Create("AuotSplit")
        _BlockRoom = Options.Create("BlockRoom")
        _Budget = Options.Create("Budget")
        _Bulk = Options.Create("Bulk")
        _CancReas = Options.Create("CancReas")
        _CRES = Options.Create("CRES")
        _Enquiry = Options.Create("Enquiry")
        _ERes = Options.Create("ERes")
        _Evening = Options.Create("Evening")
        _Franch = Options.Create("Franch")
        _GLcode = Options.Create("GLcode")
        _GrpProfile = Options.Create("GrpProfile")
        _GuestHist = Options.Create("GuestHist")
        _GuestList = Options.Create("GuestList")
        _HideBill = Options.Create("HideBill")
        _LinkRooms = Options.Create("LinkRooms")
        _LocalBase = Options.Create("LocalBase")
        _LookType = Options.Create("LookType")
        _Loyalty = Options.Create("Loyalty")
        _MCurr = Options.Create("MCurr")
        _MonthTot = Options.Create("MonthTot")
        _Morning = Options.Create("Morning")
        _Motive = Options.Create("Motive")
        _MultiAinv = Options.Create("MultiAinv")
        _MultiGinv = Options.Create("MultiGinv")
        _NBridge1 = Options.Create("NBridge1")
        _NoName = Options.Create("NoName")
        _Optimise = Options.Create("Optimise")
        _PCenviron = Options.Create("PCenviron")
        _PerPerson = Options.Create("PerPerson")
        _PerPerson2 = Options.Create("PerPerson2")
        _PostCodes = Options.Create("Postcodes")
        _PrePrintIn = Options.Create("PrePrintIn")
        _PrePrtConf = Options.Create("PrePrtConf")
        _PreVAT = Options.Create("PreVAT")
        _ProfAgnt = Options.Create("ProfAgnt")
        _QuestionRR = Options.Create("QuestionRR")
        _RandomRoom = Options.Create("RandomRoom")
        _RateEX = Options.Create("RateEX")
        _RatePerDay = Options.Create("RatePerDay")
        _RateWiz = Options.Create("RateWiz")
        _RateWizRND = Options.Create("RateWizRND")
        _RegA4 = Options.Create("RegA4")
        _RegA5 = Options.Create("RegA5")
        _ResGroup = Options.Create("ResGroup")
        _RoomSwap = Options.Create("RoomSwap")
        _Segment = Options.Create("Segment")
        _SmokeStat = Options.Create("SmokeStat")
        _Timeshare = Options.Create("Timeshare")
        _UseDept = Options.Create("UseDept")
        _UserAtt = Options.Create("UserAtt")
        _ValSleep = Options.Create("ValSleep")
        _WeekStart = Options.Create("WeekStart")
        _WeekTot = Options.Create("WeekTot")
        _YearStart = Options.Create("YearStart")
        _YearTot = Options.Create("YearTot")
        _CardLock = Options.Create("CardLock")
        _CardLock1 = Options.Create("CardLock1")
        _CardLock2 = Options.Create("CardLock2")
        _Conf = Options.Create("Conf")
        _ConfRoom = Options.Create("ConfRoom")
        _DayTot = Options.Create("DayTot")
        _InclComp = Options.Create("InclComp")
        _InclCompPr = Options.Create("InclCompPr")
        _InclUna = Options.Create("InclUna")
        _InclUnaPr = Options.Create("InclUnaPr")
        _MealV = Options.Create("MealV")
        _PABX = Options.Create("PABX")
        _PABXkeep = Options.Create("PABXkeep")
        ' Rate groups use zero-based numbers 0 to 4 as the second argument, unlike the backup
        ' schedules, which use 1 to 6.
        _RateGroup(0) = Options.Create("RateGroup", 0)
        _RateGroup(1) = Options.Create("RateGroup", 1)
        _RateGroup(2) = Options.Create("RateGroup", 2)
        _RateGroup(3) = Options.Create("RateGroup", 3)
        _RateGroup(4) = Options.Create("RateGroup", 4)
        _AccEntry = Options.Create("AccEntry")
        _RateFollow = Options.Create("RateFollow")

        ' Loading goes through fields rather than setters, but marking Unchanged here also clears
        ' any Modified state left from other groups.
        DataStateChanged(EntityStateEnum.Unchanged)
        HaveStandardSettings = True
    End Sub
    ''' <summary>
    ''' Saves each standard record in the same order as they were loaded. If one Save throws, the
    ''' later records are not saved and the state stays Modified.
    ''' </summary>
    Public Sub SaveStandardSettings()
        _BusDate.Save()
        _EnqRank.Save()
        _ResMan.Save()
        _MaxScreen.Save()
        _HolderSeq.Save()
        _RateGroups.Save()
        _Refunds.Save()
        _Accom.Save()
        _Banking.Save()
        _DualRate.Save()
        _HouseKeeping.Save()
        _ConfLoc.Save()
        _FlexRate.Save()
        _EnforceAdd.Save()
        _Agents.Save()
        _GroupID.Save()
        _VATno.Save()
        _PayRefund.Save()
        _AccountAdd.Save()
        _ADSL.Save()
        _Afternoon.Save()
        _AgentRR.Save()
        _AllDay.Save()
        _AutoPost.Save()
        _AutoSplit.Save()
        _BlockRoom.Save()
        _Budget.Save()
        _Bulk.Save()
        _CancReas.Save()
        _CRES.Save()
        _Enquiry.Save()
        _ERes.Save()
        _Evening.Save()
        _Franch.Save()
        _GLcode.Save()
        _GrpProfile.Save()
        _GuestHist.Save()
        _GuestList.Save()
        _HideBill.Save()
        _LinkRooms.Save()
        _LocalBase.Save()
        _LookType.Save()
        _Loyalty.Save()
        _MCurr.Save()
        _MonthTot.Save()
        _Morning.Save()
        _Motive.Save()
        _MultiAinv.Save()
        _MultiGinv.Save()
        _NBridge1.Save()
        _NoName.Save()
        _Optimise.Save()
        _PCenviron.Save()
        _PerPerson.Save()
        _PerPerson2.Save()
        _PostCodes.Save()
        _PrePrintIn.Save()
        _PrePrtConf.Save()
        _PreVAT.Save()
        _ProfAgnt.Save()
        _QuestionRR.Save()
        _RandomRoom.Save()
        _RateEX.Save()
        _RatePerDay.Save()
        _RateWiz.Save()
        _RateWizRND.Save()
        _RegA4.Save()
        _RegA5.Save()
        _ResGroup.Save()
        _RoomSwap.Save()
        _Segment.Save()
        _SmokeStat.Save()
        _Timeshare.Save()
        _UseDept.Save()
        _UserAtt.Save()
        _ValSleep.Save()
        _WeekStart.Save()
        _WeekTot.Save()
        _YearStart.Save()
        _YearTot.Save()
        _CardLock.Save()
        _CardLock1.Save()
        _CardLock2.Save()
        _Conf.Save()
        _ConfRoom.Save()
        _DayTot.Save()
        _InclComp.Save()
        _InclCompPr.Save()
        _InclUna.Save()
        _InclUnaPr.Save()
        _MealV.Save()
        _PABX.Save()
        _PABXkeep.Save()
        _RateGroup(0).Save()
        _RateGroup(1).Save()
        _RateGroup(2).Save()
        _RateGroup(3).Save()
        _RateGroup(4).Save()
        _AccEntry.Save()
        _RateFollow.Save()

        ' The state is shared by all four groups, so saving this group also marks unsaved edits in
        ' the other groups as Unchanged.
        DataStateChanged(EntityStateEnum.Unchanged)
    End Sub

    ''' <summary>
    ''' Loads the single Email record, keyed by the current hotel user name as well as by "Email".
    ''' </summary>
    Public Sub GetUserSettings()
        _Email = Options.Create("Email", GMGlobal.Instance.Users.HotelUserName)

        DataStateChanged(EntityStateEnum.Unchanged)
        HaveUserSettings = True
    End Sub
    Public Sub SaveUserSettings()
        _Email.Save()

        ' As with the other Save… methods, this resets the object-wide state, not only the user
        ' group's.
        DataStateChanged(EntityStateEnum.Unchanged)
    End Sub

    ''' <summary>
    ''' Loads the workstation group. For each printer record keyed by this workstation's name, when
    ''' its Exist flag is False, the method turns on both print-immediately and default-printer
    ''' before the group is marked Unchanged.
    ''' </summary>
    Public Sub GetWorkStationSettings()
        _CustomCon = Options.Create("CustomCon")
        _CustomConP = Options.Create("CustomConP", 0, GMGlobal.Instance.WrksName)
        ' The defaults are applied through the property setters, which also empty the printer name
        ' and raise Modified. The DataStateChanged(Unchanged) call at the end hides that, and the
        ' defaults are written only when SaveWorkstationSettings runs.
        If _CustomConP.Exist = False Then
            CustomConP_Print_Immediatly = True
            CustomConP_DefaultPrinter = True
        End If
        _CustomInv1 = Options.Create("CustomInv1", 0, GMGlobal.Instance.WrksName)
        _CustomInv2 = Options.Create("CustomInv2", 0, GMGlobal.Instance.WrksName)
        _CustomInvP = Options.Create("CustomInvP", 0, GMGlobal.Instance.WrksName)
        If _CustomInvP.Exist = False Then
            CustomInvP_Print_Immediatly = True
            CustomInvP_DefaultPrinter = True
        End If
        _CustomPFI = Options.Create("CustomPFI")
        _CustomPFIP = Options.Create("CustomPFIP", 0, GMGlobal.Instance.WrksName)
        If _CustomPFIP.Exist = False Then
            CustomPFIP_Print_Immediatly = True
            CustomPFIP_DefaultPrinter = True
        End If
        _CustomReg = Options.Create("CustomReg")
        _CustomRegP = Options.Create("CustomRegP", 0, GMGlobal.Instance.WrksName)
        If _CustomRegP.Exist = False Then
            CustomRegP_Print_Immediatly = True
            CustomRegP_DefaultPrinter = True
        End If
        _CustomStm = Options.Create("CustomStm")
        _CustomStmA = Options.Create("CustomStmA")
        _CustomStmP = Options.Create("CustomStmP", 0, GMGlobal.Instance.WrksName)
        If _CustomStmP.Exist = False Then
            CustomStmP_Print_Immediatly = True
            CustomStmP_DefaultPrinter = True
        End If

        ' Must come after the default seeding above; placed earlier, a fresh workstation would
        ' start out marked Modified.
        DataStateChanged(EntityStateEnum.Unchanged)
        HaveWorkstationSettings = True
    End Sub
    ''' <summary>
    ''' Saves all twelve workstation records, including the shared CustomCon, CustomPFI, CustomReg,
    ''' CustomStm and CustomStmA records that are not keyed by workstation.
    ''' </summary>
    Public Sub SaveWorkstationSettings()
        _CustomCon.Save()
        _CustomConP.Save()
        _CustomInv1.Save()
        _CustomInv2.Save()
        _CustomInvP.Save()
        _CustomPFI.Save()
        _CustomPFIP.Save()
        _CustomReg.Save()
        _CustomRegP.Save()
        _CustomStm.Save()
        _CustomStmA.Save()
        _CustomStmP.Save()

        DataStateChanged(EntityStateEnum.Unchanged)
    End Sub

    ''' <summary>
    ''' Loads the end-of-day group. The six schedules are created with numbers 1 to 6 and placed in
    ''' slots 0 to 5.
    ''' </summary>
    Public Sub GetEODSettings()
        _BackSched(0) = Options.Create("BackSched", 1)
        _BackSched(1) = Options.Create("BackSched", 2)
        _BackSched(2) = Options.Create("BackSched", 3)
        _BackSched(3) = Options.Create("BackSched", 4)
        _BackSched(4) = Options.Create("BackSched", 5)
        _BackSched(5) = Options.Create("BackSched", 6)
        _Backup = Options.Create("Backup")
        _EODemail = Options.Create("EODemail")
        _EODtime = Options.Create("EODtime")
        _EODwarn = Options.Create("EODwarn")

        ' Loading ends by marking the whole object Unchanged, which also drops any Modified state
        ' from edits in other groups.
        DataStateChanged(EntityStateEnum.Unchanged)
        HaveEODSettings = True
    End Sub

    ''' <summary>
    ''' Saves the six schedules and the other three end-of-day records in load order. _DayTot is not
    ''' part of this group and is saved by SaveStandardSettings.
    ''' </summary>
    Public Sub SaveEODSettings()
        _BackSched(0).Save()
        _BackSched(1).Save()
        _BackSched(2).Save()
        _BackSched(3).Save()
        _BackSched(4).Save()
        _BackSched(5).Save()
        _Backup.Save()
        _EODemail.Save()
        _EODtime.Save()
        _EODwarn.Save()

        DataStateChanged(EntityStateEnum.Unchanged)
    End Sub

    ''' <summary>
    ''' The enum numbers are never stored. RateWizRND_Type turns Down, Up and Normal into the
    ''' letters D, U and N in AuxS1.
    ''' </summary>
    Public Enum Rounding As Integer
        Down = 0
        Up = 1
        Normal = 2
    End Enum

End Class
