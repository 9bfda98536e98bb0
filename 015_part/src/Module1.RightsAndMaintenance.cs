/*
 * Holds static handlers for several MFC dialogs and an extended tree control, each taking its
 * object pointer explicitly. The DDX routines bind dialog control IDs to member wrappers and
 * values, and the AFX_MSGMAP getters hand back static message tables. Most of the logic drives
 * Win32 list-view and tree-view controls through SendMessageA: walking siblings, children and
 * visible items; expanding, collapsing and checking whole subtrees; and keeping a multi-selection
 * in the selected state bit. dqk and dyc grow a rights tree level by level, using an array of tree
 * items as a stack of current parents, and record each new item in a parallel item array.
 */
#pragma warning disable 626


internal partial class Module1 {
    internal static unsafe void dnx(CRightsModel* pThis, CDataExchange* pDX) {
        // DDX_Control ties each control ID in the dialog template to its member wrapper, so every
        // ID listed here must exist in the template.
        DDX_Control(pDX, 1286, (CWnd*)&pThis->m_listRightReal);
        DDX_Control(pDX, 1, (CWnd*)&pThis->m_buttonOk);
        DDX_Control(pDX, 2, (CWnd*)&pThis->m_buttonCancel);
        DDX_Control(pDX, 1170, (CWnd*)&pThis->m_comboType1);
        DDX_Control(pDX, 1171, (CWnd*)&pThis->m_comboType2);
    }

    internal static unsafe AFX_MSGMAP* dny(CRightsModel* pThis) {
        return dnz();
    }

    internal static unsafe void dob(CRightsModel* pThis, tagNMHDR* pNMHDR, int* pResult) {
        // 4108 is LVM_GETNEXTITEM; a start of -1 with flags 3 (focused and selected) returns the
        // first such row, or -1 when none exists.
        int nCurSel = SendMessageA(pThis->m_listRightReal.m_hWnd, 4108U, unchecked((uint)(-1)), 3);
        // When no row qualifies, this returns early and leaves *pResult untouched.
        if (nCurSel < 0) {
            return;
        }
        // On this 32-bit layout, the word at offset 12 of the notification follows the 12-byte
        // header and holds the virtual key of a list key-down notification; 32 is the space bar.
        if (*(ushort*)((byte*)pNMHDR + 12) == 32) {
            dod(pThis, nCurSel);
        }
        *pResult = 0;
    }

    internal static unsafe void doc(CRightsModel* pThis, tagNMHDR* __unnamed000, int* pResult) {
        // Unlike dob, every notification routed here acts on the focused selected row, with no key
        // filter.
        int nCurSel = SendMessageA(pThis->m_listRightReal.m_hWnd, 4108U, unchecked((uint)(-1)), 3);
        if (nCurSel < 0) {
            return;
        }
        dod(pThis, nCurSel);
        *pResult = 0;
    }

    internal static unsafe void dog(CRightsModel* pThis) {
        elk((CDialog*)pThis, 2);
    }

    internal static unsafe CObject* dom() {
        // The 2636 bytes requested by @new must match the size of CSafetyLevelDlg for dop to
        // construct it in place.
        CSafetyLevelDlg* pObject = (CSafetyLevelDlg*)@new(2636U);
        // The flag stays false only if dop throws, so the finally block hands the raw memory to
        // chs just in that case; on success, or on a null allocation, ownership passes to the
        // caller.
        bool bUnwindDtor = false;
        CSafetyLevelDlg* result;
        try {
            if (pObject != null) {
                result = dop(pObject, 0);
                bUnwindDtor = true;
            } else {
                result = null;
                bUnwindDtor = true;
            }
        } finally {
            if (!bUnwindDtor) {
                chs(pObject);
            }
        }
        return (CObject*)result;
    }

    internal static unsafe CRuntimeClass* don() {
        return elb();
    }

    internal static unsafe void dos(CSafetyLevelDlg* pThis, CDataExchange* pDX) {
        DDX_Control(pDX, 1006, (CWnd*)&pThis->m_editUpdDir);
        DDX_Control(pDX, 1013, (CWnd*)&pThis->m_editDosPath);
        DDX_Control(pDX, 1005, (CWnd*)&pThis->m_editDosDrive);
        DDX_Control(pDX, 3909, (CWnd*)&pThis->m_staReadOnlyFTEI);
        DDX_Control(pDX, 1, (CWnd*)&pThis->m_listServer);
    }

    internal static unsafe AFX_MSGMAP* dot(CSafetyLevelDlg* pThis) {
        return dou();
    }

    internal static unsafe int dov(CSafetyLevelDlg* pThis, int bSaveAndValidate, int bCancelOnError, int bNewDoc) {
        // With no live window there are no controls to exchange, so this reports success without
        // doing anything.
        if (IsWindow(((CWnd*)pThis)->m_hWnd) == 0) {
            return 1;
        }
        if (bSaveAndValidate != 0) {
            ehf((CWnd*)pThis, 1);
        } else {
            // On the load path, dow and dox(pThis, 0) run before ehf(…, 0), so whatever they set
            // on the members is what ehf then receives.
            dow(pThis);
            dox(pThis, 0);
            ehf((CWnd*)pThis, 0);
        }
        // Both branches return 1, so the call never reports failure.
        return 1;
    }

    internal static unsafe void dpj(CSafetyLevelDlg2* pThis, CDataExchange* pDX) {
        // The controls are bound first and the integer and text values after them, so the value
        // exchange works through already attached wrappers.
        DDX_Control(pDX, 1209, (CWnd*)&pThis->m_buttonCancel);
        DDX_Control(pDX, 1104, (CWnd*)&pThis->m_buttonOk);
        DDX_IntEditControl(pDX, 1219, &pThis->m_editSafetyLevel1);
        DDX_IntEditControl(pDX, 1220, &pThis->m_editSafetyLevel2);
        DDX_IntEditControl(pDX, 1221, &pThis->m_editSafetyLevel3);
        DDX_IntEditControl(pDX, 1222, &pThis->m_editSafetyLevel4);
        DDX_IntEditControl(pDX, 1231, &pThis->m_editSafetyLevel5);
        DDX_IntEditControl(pDX, 1232, &pThis->m_editSafetyLevel6);
        DDX_Control(pDX, 1210, (CWnd*)&pThis->m_checkReadOnly);
        DDX_Control(pDX, 1224, (CWnd*)&pThis->m_checkClosedRepair);
        DDX_Text(pDX, 1209, &pThis->m_strUpdDir);
        DDX_Text(pDX, 1104, &pThis->m_strDosPath);
        DDX_IntEditInt(pDX, 1219, &pThis->m_nSafetyLevel1);
        DDX_IntEditInt(pDX, 1220, &pThis->m_nSafetyLevel2);
        DDX_IntEditInt(pDX, 1221, &pThis->m_nSafetyLevel3);
        DDX_IntEditInt(pDX, 1222, &pThis->m_nSafetyLevel4);
        DDX_IntEditInt(pDX, 1231, &pThis->m_nSafetyLevel5);
        DDX_IntEditInt(pDX, 1232, &pThis->m_nSafetyLevel6);
        DDX_Check(pDX, 1210, &pThis->m_bReadOnly);
        DDX_Check(pDX, 1224, &pThis->m_bClosedRepair);
    }

    internal static unsafe AFX_MSGMAP* dpk(CSafetyLevelDlg2* pThis) {
        return dpl();
    }

    internal static unsafe void dpo(CSelectAllRights* pThis) {
        dqq(pThis, 1);
    }

    internal static unsafe void dpp(CSelectAllRights* pThis) {
        dqq(pThis, 0);
    }

    internal static unsafe void dpt(CSelectAllRights* pThis, CDataExchange* pDX) {
        DDX_Control(pDX, 1212, (CWnd*)&pThis->m_buttonExpandAll);
        DDX_Control(pDX, 1213, (CWnd*)&pThis->m_buttonExpandNode);
        DDX_Control(pDX, 1214, (CWnd*)&pThis->m_buttonCollapseAll);
        DDX_Control(pDX, 1215, (CWnd*)&pThis->m_buttonCollapseNode);
        DDX_Control(pDX, 1216, (CWnd*)&pThis->m_treeRights);
        DDX_Control(pDX, 1234, (CWnd*)&pThis->m_buttonUncheckNode);
        DDX_Control(pDX, 1210, (CWnd*)&pThis->m_buttonCancel);
        DDX_Control(pDX, 1218, (CWnd*)&pThis->m_buttonOk);
        DDX_Check(pDX, 1217, &pThis->m_bCheck);
        DDX_Check(pDX, 1220, &pThis->m_bCancel);
    }

    internal static unsafe AFX_MSGMAP* dpu(CSelectAllRights* pThis) {
        return dpv();
    }

    internal static unsafe void dpx(CSelectAllRights* pThis, tagNMHDR* pNMHDR, int* pResult) {
        if (*(ushort*)((byte*)pNMHDR + 12) == 32) {
            // On the space key, this reads the caret item (4362 is TVM_GETNEXTITEM, flag 9 is
            // TVGN_CARET) and inverts its current eww value: 0 gives nStatus 1, and any nonzero
            // value gives 0.
            _TREEITEM* hCurrent = (_TREEITEM*)SendMessageA(pThis->m_treeRights.m_hWnd, 4362U, 9U, 0);
            int nStatus = eww((CTreeCtrl*)&pThis->m_treeRights, hCurrent) == 0 ? 1 : 0;
            // The caret is fetched again rather than reused, and the inverted status goes to dqr
            // for that item.
            _TREEITEM* hCurrent1 = (_TREEITEM*)SendMessageA(pThis->m_treeRights.m_hWnd, 4362U, 9U, 0);
            dqr(pThis, hCurrent1, nStatus);
        }
        *pResult = 0;
    }

    internal static unsafe void dqb(CSelectAllRights* pThis) {
        elk((CDialog*)pThis, 2);
    }

    internal static unsafe void dqf(CSelectAllRights* pThis) {
        // ehf is called with 1 before the walk, so m_bCheck holds the value read back from the
        // dialog when dqm tests it.
        ehf((CWnd*)pThis, 1);
        // Flag 4 is TVGN_CHILD, here asked of a null item; dqm then walks from whatever item this
        // returns.
        _TREEITEM* hRoot = (_TREEITEM*)SendMessageA(pThis->m_treeRights.m_hWnd, 4362U, 4U, 0);
        dqm(pThis, hRoot);
    }

    internal static unsafe int dqk(CSelectAllRights* pThis, int nPrevious, int nCurrentLvl, CAllRightsItem* AllItem, short nIDA) {
        // Only when moving up the hierarchy are the deeper parents popped: dcw is called on every
        // index from the last one down to nCurrentLvl, which leaves exactly nCurrentLvl entries.
        if (nPrevious > nCurrentLvl) {
            int nPtr = pThis->m_aAroa.GetCount() - 1;
            if (nPtr > nCurrentLvl - 1) {
                eu* pArray = (eu*)&pThis->m_aAroa;
                do {
                    dcw(pArray, nPtr, 1);
                    nPtr--;
                } while (nPtr > nCurrentLvl - 1);
            }
        }

        // The parent for level n sits at index n - 1. For example, with four entries, nPrevious 3
        // and nCurrentLvl 2, indices 3 and 2 are removed and index 1 supplies the parent. Level 0,
        // or a level deeper than the stack, falls through to the throw.
        if (nCurrentLvl - 1 >= 0 && nCurrentLvl - 1 < pThis->m_aAroa.GetCount()) {
            int nIndex = nCurrentLvl - 1;
            // dql receives the stack entry for the level above, and the tree item it returns
            // becomes the new stack top and AllItem's hItemWnd.
            _TREEITEM* ParentItem = dql(pThis, pThis->m_aAroa.m_pData[nIndex]);
            if (nIDA != -1) {
                // An nIDA of -1 skips the check-state call; any other value is looked up through
                // fdt in m_liCLevelIds.
                ewx((CTreeCtrl*)&pThis->m_treeRights, ParentItem, fdt(pThis->m_liCLevelIds, nIDA));
            }

            // Moving to a sibling at the same level replaces the previous sibling on top of the
            // stack, so the stack keeps one entry per level.
            if (nPrevious == nCurrentLvl) {
                dcw((eu*)&pThis->m_aAroa, pThis->m_aAroa.GetCount() - 1, 1);
            }

            // The new item is pushed so that an item one level deeper finds it at index
            // nCurrentLvl.
            ddg((eu*)&pThis->m_aAroa, pThis->m_aAroa.GetCount(), ParentItem);
            AllItem->hItemWnd = ParentItem;
            ddj((ev*)&pThis->m_AARItem, pThis->m_AARItem.GetCount(), AllItem);

            return nCurrentLvl;
        }

        AfxThrowInvalidArgException();
        return 0;
    }

    internal static unsafe void dqm(CSelectAllRights* pThis, _TREEITEM* TreeItem) {
        if (TreeItem != null) {
            do {
                // 4354 is TVM_EXPAND: flag 2 expands and flag 1 collapses, depending on the
                // m_bCheck value that dqf read back.
                if (pThis->m_bCheck != 0) {
                    SendMessageA(pThis->m_treeRights.m_hWnd, 4354U, 2U, (int)TreeItem);
                } else {
                    SendMessageA(pThis->m_treeRights.m_hWnd, 4354U, 1U, (int)TreeItem);
                }

                // The first child is asked for twice, once to test and once to recurse. The
                // recursion depth equals the tree depth, while siblings are handled by the loop.
                if (SendMessageA(pThis->m_treeRights.m_hWnd, 4362U, 4U, (int)TreeItem) != 0) {
                    _TREEITEM* hChild = (_TREEITEM*)SendMessageA(pThis->m_treeRights.m_hWnd, 4362U, 4U, (int)TreeItem);
                    dqm(pThis, hChild);
                }

                // Flag 1 is TVGN_NEXT, so the loop ends after the last sibling at this level.
                TreeItem = (_TREEITEM*)SendMessageA(pThis->m_treeRights.m_hWnd, 4362U, 1U, (int)TreeItem);
            } while (TreeItem != null);
        }
    }

    internal static unsafe void dqn(CSelectAllRights* pThis, _TREEITEM* hCurrent, int bCheck) {
        if (hCurrent != null) {
            do {
                // Every sibling and, through the recursion, every descendant receives the same
                // bCheck value through ewx.
                ewx((CTreeCtrl*)&pThis->m_treeRights, hCurrent, bCheck);

                if (SendMessageA(pThis->m_treeRights.m_hWnd, 4362U, 4U, (int)hCurrent) != 0) {
                    _TREEITEM* hChild = (_TREEITEM*)SendMessageA(pThis->m_treeRights.m_hWnd, 4362U, 4U, (int)hCurrent);
                    dqn(pThis, hChild, bCheck);
                }

                hCurrent = (_TREEITEM*)SendMessageA(pThis->m_treeRights.m_hWnd, 4362U, 1U, (int)hCurrent);
            } while (hCurrent != null);
        }
    }

    /// <summary>
    /// Counts only the direct children of hCurrentParent for which eww returns nonzero;
    /// grandchildren are not visited. A childless item gives 0.
    /// </summary>
    internal static unsafe int dqp(CSelectAllRights* pThis, _TREEITEM* hCurrentParent) {
        int nCount = 0;
        _TREEITEM* hCurrent = (_TREEITEM*)SendMessageA(pThis->m_treeRights.m_hWnd, 4362U, 4U, (int)hCurrentParent);

        if (hCurrent != null) {
            do {
                if (eww((CTreeCtrl*)&pThis->m_treeRights, hCurrent) != 0) {
                    nCount++;
                }
                hCurrent = (_TREEITEM*)SendMessageA(pThis->m_treeRights.m_hWnd, 4362U, 1U, (int)hCurrent);
            } while (hCurrent != null);
        }
        return nCount;
    }

    internal static unsafe void dqq(CSelectAllRights* pThis, int bCheck) {
        // Message 11 is WM_SETREDRAW. Drawing is paused while every item is changed and resumed
        // afterwards; without the resume at the end, the tree would stop repainting.
        SendMessageA(pThis->m_treeRights.m_hWnd, 11U, 0U, 0);
        // Flag 0 is TVGN_ROOT, so the walk covers the whole tree starting from the first top-level
        // item.
        _TREEITEM* hCurentRoot = (_TREEITEM*)SendMessageA(pThis->m_treeRights.m_hWnd, 4362U, 0U, 0);
        dqn(pThis, hCurentRoot, bCheck);
        SendMessageA(pThis->m_treeRights.m_hWnd, 11U, 1U, 0);
        // The full invalidation with erase repaints the items that were changed while drawing was
        // off.
        InvalidateRect(pThis->m_treeRights.m_hWnd, null, 1);
    }

    internal static unsafe CRuntimeClass* dqw() {
        return epf();
    }

    internal static unsafe void dra(CAllRightsItem* pThis, CAllRightsItem* RightsAllItem) {
        // The string is copied through ehs, and the remaining members are assigned one by one;
        // hItemWnd is copied as a raw handle, so both items then refer to the same tree item.
        ehs(&pThis->strItem, &RightsAllItem->strItem);
        pThis->nType = RightsAllItem->nType;
        pThis->nAccess = RightsAllItem->nAccess;
        pThis->bFlagFirst = RightsAllItem->bFlagFirst;
        pThis->bAvailable = RightsAllItem->bAvailable;
        pThis->nLevel = RightsAllItem->nLevel;
        pThis->nFIdLink = RightsAllItem->nFIdLink;
        pThis->nParent = RightsAllItem->nParent;
        pThis->nIndex = RightsAllItem->nIndex;
        pThis->hItemWnd = RightsAllItem->hItemWnd;
        pThis->nId = RightsAllItem->nId;
    }

    internal static unsafe void dre(CSelectBUSociety* dlg, CDataExchange* pDX) {
        DDX_Control(pDX, 1157, (CWnd*)&dlg->m_buttonOk);
        DDX_Control(pDX, 1158, (CWnd*)&dlg->m_buttonCancel);
        DDX_Control(pDX, 1197, (CWnd*)&dlg->m_buttonCheckAll);
        DDX_Control(pDX, 1198, (CWnd*)&dlg->m_buttonClearAll);
    }

    internal static unsafe AFX_MSGMAP* drf(CSelectBUSociety* dlg) {
        return drg();
    }

    internal static unsafe void dri(CSelectBUSociety* pThis, fo* aDosList) {
        // Only the pointer is stored, so the list must stay alive for as long as this dialog uses
        // m_aDosList.
        pThis->m_aDosList = aDosList;
    }

    internal static unsafe void drp() {
        // Registers drq to run when the module shuts down.
        _atexit_m(&drq);
    }

    internal static unsafe _TREEITEM* drr(CTreeCtrl* pTreeCtrl, _TREEITEM* hItem) {
        // Flag 6 is TVGN_NEXTVISIBLE, so items inside collapsed nodes are skipped and null comes
        // back after the last visible item.
        return (_TREEITEM*)SendMessageA(pTreeCtrl->m_hWnd, 4362U, 6U, (int)hItem);
    }

    internal static unsafe void dru() {
        // RegisterWindowMessageA returns the same ID for the same name across processes; the
        // result in bme stays zero if registration fails.
        bme = RegisterWindowMessageA(bpf);
    }

    internal static unsafe void dsh(CSelectRights* dlg, CDataExchange* pDX) {
        DDX_Control(pDX, 1106, (CWnd*)&dlg->m_buttonViewAll);
        DDX_Control(pDX, 1013, (CWnd*)&dlg->m_buttonOk);
        DDX_Control(pDX, 1005, (CWnd*)&dlg->m_buttonCancel);
        DDX_Control(pDX, 1107, (CWnd*)&dlg->m_buttonSearch);
        DDX_Control(pDX, 1218, (CWnd*)&dlg->m_buttonReset);
        DDX_Control(pDX, 1052, (CWnd*)&dlg->m_editSearchRight);
        DDX_Control(pDX, 1285, (CWnd*)&dlg->m_listPlatform);
        DDX_Control(pDX, 1286, (CWnd*)&dlg->m_listRightName);
    }

    internal static unsafe AFX_MSGMAP* dsi(CSelectRights* dlg) {
        return dsj();
    }

    internal static unsafe int dsl(CSelectRights* dlg, tagMSG* pMsg) {
        // 1031 is TTM_RELAYEVENT. Every message is handed to the tooltip first, including the ones
        // handled below.
        SendMessageA(dlg->m_toolTip.m_hWnd, 1031U, 0U, (int)pMsg);

        uint message = pMsg->message;
        // 256 and 260 are WM_KEYDOWN and WM_SYSKEYDOWN. Keys 67 and 86 are C and V, and 17 is the
        // Control key.
        if (message == 256 || message == 260) {
            uint vk = (uint)pMsg->wParam;
            if (vk != 67U) {
                // Masking with -2 drops the toggle bit, and the short cast keeps the high bit, so
                // only a Control key that is held down counts. Ctrl+V goes to dta and Ctrl+C to
                // dsz.
                if (vk == 86U && (short)(GetKeyState(17) & -2) != 0) {
                    dta(dlg);
                    // Returning 1 marks the keystroke as handled, so it is not translated or
                    // dispatched further.
                    return 1;
                }
            } else if ((short)(GetKeyState(17) & -2) != 0) {
                dsz(dlg);
                return 1;
            }
        }
        return enn((CDialog*)dlg, pMsg);
    }

    internal static unsafe void dsp(CSelectRights* dlg, tagNMHDR* pNMHDR, int* pResult) {
        dss(dlg);
        *pResult = 0;
    }

    internal static unsafe void dsq(CSelectRights* dlg, tagNMHDR* pNMHDR, int* pResult) {
        // Despite the variable's name, this is the virtual key read from offset 12 of the key-down
        // notification, not the notification code.
        int code = *(ushort*)((byte*)pNMHDR + 12);
        // Key 13 (Enter) reaches dss only while Alt (18) is held; 45 (Insert) calls dsv; 46
        // (Delete) calls dsw only when exf on the cancel button returns nonzero.
        if (code != 13) {
            if (code == 45) {
                dsv(dlg);
            } else {
                if (code == 46 && exf((CWnd*)&dlg->m_buttonCancel) != 0) {
                    dsw(dlg);
                }
            }
        } else {
            // The high bit 32768 of GetKeyState is set while the key is down.
            if ((ushort)(GetKeyState(18) & 32768) != 0) {
                dss(dlg);
            }
        }

        *pResult = 0;
    }

    internal static unsafe void dss(CSelectRights* dlg) {
        dsu(dlg, 0);
    }

    internal static unsafe void dst(CSelectRights* dlg) {
        dsu(dlg, 1);
    }

    internal static unsafe void dsx(CSelectRights* dlg) {
        dsz(dlg);
    }

    internal static unsafe void dsy(CSelectRights* dlg) {
        dta(dlg);
    }

    internal static unsafe void dtc(CSelectRights* dlg, tagMINMAXINFO* lpMMI) {
        // ewj runs before the override, so a minimum size set here replaces anything it filled in.
        ewj((CWnd*)dlg);

        int nCX = dlg->m_nCX;
        // A value of -1 in either dimension leaves the minimum track size alone, so both sizes
        // must be known before the window is limited.
        if (nCX != -1 && dlg->m_nCY != -1) {
            lpMMI->ptMinTrackSize.x = nCX;
            lpMMI->ptMinTrackSize.y = dlg->m_nCY;
        }
    }

    internal static unsafe void dti(fz.CAssoc* pThis) {
        eib(&pThis->sSelectedText);
    }

    internal static unsafe CRuntimeClass* dtj() {
        return elb();
    }

    internal static unsafe void dto(CSelectSociety* pThis, CDataExchange* pDX) {
        DDX_Control(pDX, 1105, (CWnd*)&pThis->m_treeSociety);
    }

    internal static unsafe AFX_MSGMAP* dtp(CSelectSociety* pThis) {
        return dtq();
    }

    internal static unsafe void dty(CSimpleListDlg* dlg, CDataExchange* pDX) {
        DDX_Control(pDX, 1, (CWnd*)&dlg->m_listServer);
        DDX_Control(pDX, 2, (CWnd*)&dlg->m_comboType);
        DDX_Control(pDX, 1002, (CWnd*)&dlg->m_editName);
        DDX_Control(pDX, 1105, (CWnd*)&dlg->m_treeCtrl);
        DDX_Control(pDX, 4169, (CWnd*)&dlg->m_buttonOk);
    }

    internal static unsafe AFX_MSGMAP* dtz(CSimpleListDlg* dlg) {
        return dua();
    }

    internal static unsafe void dud(CSimpleListDlg* dlg, tagMINMAXINFO* lpMMI) {
        // Same rule as dtc: the minimum track size is applied only when neither stored dimension
        // is -1.
        ewj((CWnd*)dlg);

        int nCX = dlg->m_nCX;
        if (nCX != -1 && dlg->m_nCY != -1) {
            lpMMI->ptMinTrackSize.x = nCX;
            lpMMI->ptMinTrackSize.y = dlg->m_nCY;
        }
    }

    internal static unsafe void duf(CSimpleListDlg* dlg) {
        elk((CDialog*)dlg, 2);
    }

    internal static unsafe void dug(CSimpleListDlg* dlg) {
        elk((CDialog*)dlg, 1);
    }

    internal static unsafe void duh(CSimpleListDlg* dlg) {
        eqz(dlg->m_level);
    }

    internal static unsafe CRuntimeClass* dum() {
        return elb();
    }

    internal static unsafe void duq(CSoftUpdateDlg* dlg, CDataExchange* pDX) {
        DDX_Control(pDX, 1279, (CWnd*)&dlg->m_editClientDir);
        DDX_Control(pDX, 1280, (CWnd*)&dlg->m_editUpdDir);
        DDX_Control(pDX, 1271, (CWnd*)&dlg->m_buttonOk);
        DDX_Control(pDX, 1277, (CWnd*)&dlg->m_buttonCancel);
        DDX_Control(pDX, 1272, (CWnd*)&dlg->m_buttonSetClientDir);
        DDX_Control(pDX, 1274, (CWnd*)&dlg->m_buttonSetUpdDir);
        DDX_Control(pDX, 1265, (CWnd*)&dlg->m_staClientDir);
        DDX_Control(pDX, 1278, (CWnd*)&dlg->m_staUpdDir);
        DDX_Control(pDX, 1173, (CWnd*)&dlg->m_staAction);
        DDX_Text(pDX, 1265, &dlg->m_strClientDir);
        DDX_Text(pDX, 1278, &dlg->m_strUpdDir);
        DDX_Text(pDX, 1276, &dlg->m_strLastClientVersion);
        DDX_Text(pDX, 1275, &dlg->m_strVersion);
    }

    internal static unsafe AFX_MSGMAP* dur(CSoftUpdateDlg* dlg) {
        return dus();
    }

    internal static unsafe int dut(CSoftUpdateDlg* dlg) {
        // The order matters: ehy runs first, then duu, duw, the enabling of the client-directory
        // button through ely with dvd's result, dvk and dvb; ehf with 0 comes last, so it sees the
        // values they prepared.
        ehy((CDialog*)dlg);
        duu(dlg);
        duw(dlg);
        ely((CWnd*)&dlg->m_buttonSetClientDir, dvd(dlg));
        dvk(dlg);
        dvb(dlg);
        ehf((CWnd*)dlg, 0);
        // Returns 1 in every case.
        return 1;
    }

    internal static unsafe void duv(CSoftUpdateDlg* dlg) {
        ehe((CDialog*)dlg);
    }

    internal static unsafe void dvn(CSqlRightsWinNTDlg* pThis, CDataExchange* pDX) {
    }

    internal static unsafe AFX_MSGMAP* dvo(CSqlRightsWinNTDlg* pThis) {
        return dvp();
    }

    internal static unsafe void dvx(CSqlRightsWinNTDlg* pThis) {
        dvu(pThis, 1);
    }

    internal static unsafe void dvy(CSqlRightsWinNTDlg* pThis) {
        dvu(pThis, 0);
    }

    internal static unsafe void dvz(CSqlRightsWinNTDlg* pThis) {
        dvt(pThis, 1);
    }

    internal static unsafe void dwa(CSqlRightsWinNTDlg* pThis) {
        dvt(pThis, 0);
    }

    internal static unsafe void dwb() {
        bum = RegisterWindowMessageA(bvo);
    }

    internal static unsafe void dwl(CToolsOptionsDlg* dlg, CDataExchange* pDX) {
        DDX_Control(pDX, 1284, (CWnd*)&dlg->m_buttonCheckNode);
        DDX_Control(pDX, 1285, (CWnd*)&dlg->m_buttonCheckAll);
        // Each check box is bound both as a control and as an integer value under the same ID.
        DDX_Check(pDX, 1284, &dlg->m_bNode);
        DDX_Check(pDX, 1285, &dlg->m_bAll);
    }

    internal static unsafe AFX_MSGMAP* dwm(CToolsOptionsDlg* dlg) {
        return dwn();
    }

    internal static unsafe AFX_MSGMAP* dwq(CTreeCtrlEx* pThis) {
        return dwr();
    }

    internal static unsafe CRuntimeClass* dws() {
        return fgp();
    }

    internal static unsafe void dwv(CTreeCtrlEx* pThis, uint nFlags, CPoint point) {
        if (pThis->m_bBtnDownDone != 0) {
            // The stored button-down flags and the current flags both reach dwx, but only once per
            // recorded press, because m_bBtnDownDone is cleared straight after.
            dwx(pThis, pThis->m_nBtnDownFlags, nFlags, point);
            pThis->m_bBtnDownDone = 0;
        }
        // The flags are reset even when no press was recorded, so a stray button-up cannot reuse
        // old flags.
        pThis->m_nBtnDownFlags = 0;
        ewj((CWnd*)pThis);
    }

    internal static unsafe uint dxa(CTreeCtrlEx* pThis) {
        uint unMultiCount = 0U;
        // The walk starts at TVGN_ROOT and follows TVGN_NEXTVISIBLE, so selected items hidden
        // inside collapsed nodes are not counted.
        _TREEITEM* pItem = (_TREEITEM*)SendMessageA(((CWnd*)pThis)->m_hWnd, 4362U, 0U, 0);

        if (pItem != null) {
            do {
                // fep with mask 2 reads TVIS_SELECTED, the bit this control uses to mark
                // multi-selected items.
                if ((fep((CTreeCtrl*)pThis, pItem, 2U) & 2U) != 0U) {
                    unMultiCount++;
                }
                pItem = (_TREEITEM*)SendMessageA(((CWnd*)pThis)->m_hWnd, 4362U, 6U, (int)pItem);
            } while (pItem != null);
        }
        return unMultiCount;
    }

    /// <summary>
    /// Selects every visible item between hFromItem and hToItem, both included, and clears the
    /// selection on all other visible items. It returns 0, without changing anything, when neither
    /// item is visible.
    /// </summary>
    internal static unsafe int dxb(CTreeCtrlEx* pThis, _TREEITEM* hFromItem, _TREEITEM* hToItem) {
        _TREEITEM* pItem = (_TREEITEM*)SendMessageA(((CWnd*)pThis)->m_hWnd, 4362U, 0U, 0);

        if (pItem != null) {
            do {
                // The first pass only finds out which of the two endpoints comes first in visible
                // order.
                if (pItem == hFromItem || pItem == hToItem) {
                    break;
                }

                pItem = (_TREEITEM*)SendMessageA(((CWnd*)pThis)->m_hWnd, 4362U, 6U, (int)pItem);

            } while (pItem != null);
        }
        if (pItem == null) {
            return 0;
        }

        // bPushing is 1 when hToItem comes first, and the start and end of the range are swapped
        // to match. For example, with visible items A B C D E, from D and to B, B comes first: B,
        // C and D are selected, while A and E are cleared.
        int bPushing = pItem == hToItem ? 1 : 0;
        // 4363 is TVM_SELECTITEM with TVGN_CARET, so the caret moves to hToItem before the
        // selection bits are rewritten.
        SendMessageA(((CWnd*)pThis)->m_hWnd, 4363U, 9U, (int)hToItem);
        pItem = (_TREEITEM*)SendMessageA(((CWnd*)pThis)->m_hWnd, 4362U, 0U, 0);
        int bLeave = 0;

        if (pItem != null) {
            do {
                _TREEITEM* hStartItem;
                if (bPushing != 0) {
                    hStartItem = hToItem;
                } else {
                    hStartItem = hFromItem;
                }

                if (pItem == hStartItem) {
                    bLeave = 1;
                }

                if (bLeave != 0) {
                    if ((fep((CTreeCtrl*)pThis, pItem, 2U) & 2U) == 0U) {
                        // Only items whose bit actually differs are updated through fgn, with mask
                        // 8 (TVIF_STATE) and state mask 2.
                        fgn((CTreeCtrl*)pThis, pItem, 8U, null, 0, 0, 2U, 2U, 0);
                    }
                } else {
                    if ((fep((CTreeCtrl*)pThis, pItem, 2U) & 2U) != 0U) {
                        fgn((CTreeCtrl*)pThis, pItem, 8U, null, 0, 0, 0U, 2U, 0);
                    }
                }

                _TREEITEM* hEndItem;
                if (bPushing != 0) {
                    hEndItem = hFromItem;
                } else {
                    hEndItem = hToItem;
                }

                // bLeave is cleared after the end item has been processed, so the end item itself
                // stays inside the range.
                if (pItem == hEndItem) {
                    bLeave = 0;
                }

                pItem = (_TREEITEM*)SendMessageA(((CWnd*)pThis)->m_hWnd, 4362U, 6U, (int)pItem);

            } while (pItem != null);
        }
        return 1;
    }

    internal static unsafe void dxc(CTreeCtrlEx* pThis, int bMultiOnly) {
        // Clears TVIS_SELECTED on every visible item; items inside collapsed nodes keep whatever
        // bit they had.
        _TREEITEM* pRoot = (_TREEITEM*)SendMessageA(((CWnd*)pThis)->m_hWnd, 4362U, 0U, 0);

        if (pRoot != null) {
            do {
                if ((fep((CTreeCtrl*)pThis, pRoot, 2U) & 2U) != 0U) {
                    fgn((CTreeCtrl*)pThis, pRoot, 8U, null, 0, 0, 0U, 2U, 0);
                }

                pRoot = (_TREEITEM*)SendMessageA(((CWnd*)pThis)->m_hWnd, 4362U, 6U, (int)pRoot);

            } while (pRoot != null);
        }
    }

    internal static unsafe int dxd(CTreeCtrlEx* pThis, tagNMHDR* pNMHDR, int* pResult) {
        // On this 32-bit layout, offset 12 is the action of the tree notification and 1 means
        // collapse. Offset 60 is itemNew.hItem, the node being collapsed.
        if (*(int*)((byte*)pNMHDR + 12) == 1) {
            _TREEITEM* pNewSelItem = *(_TREEITEM**)((byte*)pNMHDR + 60);
            _TREEITEM* pItem = (_TREEITEM*)SendMessageA(((CWnd*)pThis)->m_hWnd, 4362U, 4U, (int)pNewSelItem);
            if (pItem != null) {
                _TREEITEM* hNextValid;
                do {
                    // Each descendant loses its selected bit, so a collapse does not leave hidden
                    // items selected.
                    if ((fep((CTreeCtrl*)pThis, pItem, 2U) & 2U) != 0U) {
                        fgn((CTreeCtrl*)pThis, pItem, 8U, null, 0, 0, 0U, 2U, 0);
                    }

                    // Pre-order walk: first child, else next sibling, else climb through
                    // TVGN_PARENT (flag 3) until an ancestor has a next sibling.
                    hNextValid = (_TREEITEM*)SendMessageA(((CWnd*)pThis)->m_hWnd, 4362U, 4U, (int)pItem);
                    if (hNextValid == null) {
                        hNextValid = (_TREEITEM*)SendMessageA(((CWnd*)pThis)->m_hWnd, 4362U, 1U, (int)pItem);
                        if (hNextValid == null) {
                            _TREEITEM* hRoot = pItem;
                            do {
                                hRoot = (_TREEITEM*)SendMessageA(((CWnd*)pThis)->m_hWnd, 4362U, 3U, (int)hRoot);

                                // Climbing stops at the collapsed node itself, so the walk never
                                // leaves its subtree; reaching it ends the loop.
                                if (hRoot == null || hRoot == pNewSelItem) {
                                    break;
                                }
                                hNextValid = (_TREEITEM*)SendMessageA(((CWnd*)pThis)->m_hWnd, 4362U, 1U, (int)hRoot);

                            } while (hNextValid == null);
                            if (hRoot == pNewSelItem) {
                                break;
                            }
                        }
                    }
                    pItem = hNextValid;

                } while (hNextValid != null);
            }
        }
        *pResult = 0;
        return 0;
    }

    internal static unsafe int dxe(CTreeCtrlEx* pThis, tagNMHDR* pNMHDR, int* pResult) {
        // Returns 1 only while no drag is in progress, and *pResult is left untouched.
        return pThis->m_bDragging == 0 ? 1 : 0;
    }

    internal static unsafe int dxf(CTreeCtrlEx* pThis, tagNMHDR* pNMHDR, int* pResult) {
        // Repaints the whole control so that custom selection drawing stays in step after the
        // notification.
        InvalidateRect(((CWnd*)pThis)->m_hWnd, null, 1);
        *pResult = 0;
        return 0;
    }

    internal static unsafe int dxg(CTreeCtrlEx* pThis, tagNMHDR* pNMHDR, int* pResult) {
        InvalidateRect(((CWnd*)pThis)->m_hWnd, null, 1);
        *pResult = 0;
        return 0;
    }

    internal static unsafe void dxh(CTreeCtrlEx* pThis, uint nFlags, CPoint point) {
        // Clearing the flag before the timer fires stops dxi from starting a label edit.
        pThis->m_bShortClick = 0;
        ewj((CWnd*)pThis);
    }

    internal static unsafe void dxi(CTreeCtrlEx* pThis, uint nIDEvent) {
        // Timer 1 is killed on its first tick, so it acts once per arm. Other timer IDs are passed
        // on to ewj.
        if (nIDEvent == 1U) {
            KillTimer(((CWnd*)pThis)->m_hWnd, pThis->m_unTimer);

            if (pThis->m_bShortClick != 0) {
                _TREEITEM* pSelection = (_TREEITEM*)SendMessageA(((CWnd*)pThis)->m_hWnd, 4362U, 9U, 0);
                // 4366 is TVM_EDITLABELA on the caret item; the edit-control handle it returns is
                // passed to eno.
                eno((HWND__*)SendMessageA(((CWnd*)pThis)->m_hWnd, 4366U, 0U, (int)pSelection));
            }
            pThis->m_bShortClick = 0;
        } else {
            ewj((CWnd*)pThis);
        }
    }

    internal static unsafe _TREEITEM* dxj(CTreeCtrl* pThis, _TREEITEM* hItem) {
        // Flag 7 is TVGN_PREVIOUSVISIBLE; it gives null above the first visible item.
        return (_TREEITEM*)SendMessageA(pThis->m_hWnd, 4362U, 7U, (int)hItem);
    }

    internal static unsafe int dxk(CTreeCtrl* pThis, _TREEITEM* hItem, uint nState, uint nStateMask) {
        // Mask 8 is TVIF_STATE, so only the state bits chosen by nStateMask change.
        return fgn(pThis, hItem, 8U, null, 0, 0, nState, nStateMask, 0);
    }

    internal static unsafe HWND__* dxl(CWnd* pThis) {
        HWND__* hWnd;
        // A null wrapper yields a null handle instead of a dereference.
        if (pThis == null) {
            hWnd = null;
        } else {
            hWnd = pThis->m_hWnd;
        }

        return hWnd;
    }

    internal static unsafe CWnd* dxm(CWnd* pThis) {
        // eno turns the parent HWND into a CWnd pointer, so a window without a parent passes a
        // null handle to eno.
        HWND__* parent = GetParent(pThis->m_hWnd);

        return eno(parent);
    }

    internal static unsafe void dxn(CUpdateRightsDlg* dlg) {

        dyi(dlg, (CTreeCtrl*)&dlg->m_treeRights, 1, 0);
    }

    internal static unsafe void dxo(CUpdateRightsDlg* dlg) {

        dyi(dlg, (CTreeCtrl*)&dlg->m_treeRights, 0, 0);
    }

    internal static unsafe void dxr(hn* pThis) {
        ekw((CObArray*)pThis);
    }

    internal static unsafe void dxu(CUpdateRightsDlg* dlg, CDataExchange* pDX) {
        DDX_Control(pDX, 1216, (CWnd*)&dlg->m_treeRights);
        DDX_Control(pDX, 1052, (CWnd*)&dlg->m_buttonUpdate);
        DDX_Control(pDX, 1234, (CWnd*)&dlg->m_buttonCancel);
        DDX_Check(pDX, 1217, &dlg->m_bCheck);
        DDX_Check(pDX, 1220, &dlg->m_bCancel);
    }

    internal static unsafe AFX_MSGMAP* dxv(CUpdateRightsDlg* dlg) {

        return dxw();
    }

    internal static unsafe void dxz(CUpdateRightsDlg* dlg) {
        // ehf with 1 runs before dxy, and ehe runs only when dxy returns nonzero, so the dialog
        // stays open otherwise.
        ehf((CWnd*)dlg, 1);
        if (dxy(dlg, 1) != 0) {
            ehe((CDialog*)dlg);
        }
    }

    /// <summary>
    /// Follows the same parent-stack rules as dqk, but on m_aRroa and m_aRroaItem, and with dyd
    /// creating the items.
    /// </summary>
    internal static unsafe int dyc(CUpdateRightsDlg* dlg, int nPrevious, int nCurrentLvl, CAllRightsItem* AllItem, short nIDA) {
        if (nPrevious > nCurrentLvl) {
            int nPtr = dlg->m_aRroa.GetCount() - 1;
            if (nPtr > nCurrentLvl - 1) {
                eu* pArray = (eu*)&dlg->m_aRroa;
                do {
                    dcw(pArray, nPtr, 1);

                    nPtr--;
                } while (nPtr > nCurrentLvl - 1);
            }
        }

        if (nCurrentLvl - 1 >= 0 && nCurrentLvl - 1 < dlg->m_aRroa.GetCount()) {
            int nIndex = nCurrentLvl - 1;
            _TREEITEM* ParentItem = dyd(dlg, dlg->m_aRroa.m_pData[nIndex]);
            if (nIDA != -1) {
                // Unlike dqk, the state is always 0 here whenever nIDA is not -1; m_liCLevelIds is
                // not consulted.
                ewx((CTreeCtrl*)&dlg->m_treeRights, ParentItem, 0);
            }

            if (nPrevious == nCurrentLvl) {
                dcw((eu*)&dlg->m_aRroa, dlg->m_aRroa.GetCount() - 1, 1);
            }

            ddg((eu*)&dlg->m_aRroa, dlg->m_aRroa.GetCount(), ParentItem);
            AllItem->hItemWnd = ParentItem;
            ddj((ev*)&dlg->m_aRroaItem, dlg->m_aRroaItem.GetCount(), AllItem);

            return nCurrentLvl;
        }

        // Reached for level 0, or for a level deeper than the stack plus one; nothing is added in
        // that case.
        AfxThrowInvalidArgException();
        return 0;
    }
}
