/*
 * Recomputes dependent fields and switches field states on the sales form when an NSDTextBox's
 * text changes. The single handler, TextBox_TextChanged, reads the box's attached
 * NSD_PG_Text_DenpyoInfo and its item settings, then branches on the current slip kind held in
 * Cls_NowDenpyouKind. That branch either locks and unlocks header, footer and detail controls
 * (department-store, sports and turnaround slips) or recalculates one detail row from fixed
 * text-box offsets (the Kashi slip). After that, unless display data is being read, it re-runs
 * itself for configured source boxes, evaluates a configured formula into the box, applies a
 * rounding style and overflow check, and may trigger tax recalculation. A per-item flag and stored
 * text stop repeated work when calls re-enter, and every exception is swallowed.
 */
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Uriage_EvriRix
{
    public partial class SFrm_UriageMain : System.Windows.Forms.Form
    {
        /// <summary>
        /// Takes a sender that must be an NSDTextBox whose SetObject is an NSD_PG_Text_DenpyoInfo;
        /// any other sender makes a cast throw, and the outer catch ends the call with no effect.
        /// Work runs in this order: re-entry check, slip-kind-specific control or row update, early
        /// exit while display data is read, recursive refresh of source boxes, formula evaluation
        /// into this box, then optional tax calculation. The item's Bln_TextBox_TextChanged flag is
        /// cleared in the inner finally, so it is reset whether the call completes, returns early
        /// or throws.
        /// </summary>
        private void TextBox_TextChanged(object sender, System.EventArgs e)
        {
            // fk is set to true here and not changed anywhere in this method, so both
            // overflow-length checks further down run whenever Cls_CalcInfo.Bln_OverFlow is set.
            bool fk = true;
            try
            {
                // The cast throws InvalidCastException for a sender of any other type; the outer
                // catch then swallows it and nothing is changed.
                var item = ((NSDTextBox)sender);

                // A box with no attached object carries no field or item settings, so the method
                // does nothing for it.
                if (item.SetObject != null)
                {
                    // The cast to NSD_PG_Text_DenpyoInfo throws if SetObject holds another type,
                    // which again ends in the outer catch with no change.
                    var data = ((Uriage_EvriRix.SFrm_UriageMain.NSD_PG_Text_DenpyoInfo)item.SetObject);
                    // ItemInfo carries the per-item state used below: the re-entry flag and last
                    // text, the auto-calc source and operand index lists, the formula list and the
                    // rounding, clearing and tax flags.
                    var ItemInfo = data.Cls_Item;

                    // Without item settings there is nothing to compare against or calculate, so a
                    // null Cls_Item skips all processing.
                    if (ItemInfo != null)
                    {
                        // Everything from here on sits inside this try, so its finally always
                        // clears the re-entry flag, even after the early return below or after an
                        // exception such as a failed number conversion or a division by zero.
                        try
                        {
                            // The flag is true only while a call for this same item is still
                            // running further up the stack. A nested call that finds the text
                            // unchanged returns at once instead of repeating the recalculation; a
                            // nested call with new text runs fully.
                            if (ItemInfo.Bln_TextBox_TextChanged == true)
                            {
                                if (ItemInfo.Str_TextBox_TextChanged == item.SetTextBox.Text)
                                {
                                    // Returning here still runs the finally block, so this nested
                                    // return also sets Bln_TextBox_TextChanged back to false while
                                    // the outer call for the same item is still running.
                                    return;
                                }
                            }
                            else
                            {
                                // Marks this item as being processed, so a recursive call reaching
                                // it with the same text stops at the check above.
                                ItemInfo.Bln_TextBox_TextChanged = true;
                            }

                            // The current text is recorded before any work, so the check above
                            // compares later calls against the value this call is handling.
                            ItemInfo.Str_TextBox_TextChanged = item.SetTextBox.Text;

                            // Each slip kind has its own reaction; a kind not listed here only
                            // reaches the shared auto-calculation section after the switch.
                            switch (this.Cls_NowDenpyouKind.Int_Kind)
                            {

                                // For the department-store slip, only field number 3 of the header
                                // is acted on; its text is read as a style number that decides
                                // which count fields can be edited and whether detail row 5 is
                                // shown.
                                case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01:

                                    //百貨店伝票のヘッダ情報の変更か？
                                    if (data.Cls_FieldInfo.Int_HeaderMeisaiStyle == NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header)
                                    {
                                        // Field 3 of the header holds the slip style; changes to
                                        // other header fields or to detail fields fall straight
                                        // through to the shared section.
                                        if (data.Cls_FieldInfo.Int_FieldNo == 3)
                                        {
                                            // ConvertInt32 turns the typed text into the style
                                            // value; a number that matches none of the styles
                                            // below leaves every control as it was.
                                            var Style = (SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind)Mdl_LowLevelFunction.ConvertInt32(item.SetTextBox.Text);

                                            // Head is the department-store header control set;
                                            // each change below fetches a text box from it, passes
                                            // it by ref to SetTextReadOnly and stores the variable
                                            // back into the same slot.
                                            var Head = this.NsdD_Head_Hyakaten01;
                                            System.Windows.Forms.TextBox Hyakaten_Txt;

                                            {
                                                // The seven styles grouped here get the same
                                                // treatment; D_Hyakaten_Kaitori_5Line_GaiMoji and
                                                // D_Hyakaten_6Line have their own branches, and any
                                                // other value changes nothing here.
                                                var fa = Style;
                                                if (fa == SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Kaitori_5Line
                                                    || fa == SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Itaku_5Line
                                                    || fa == SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Itaku_6Line
                                                    || fa == SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Kaitori_5Line_GaiMoji_Nothing
                                                    || fa == SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Itaku_5Line_GaiMoji_Nothing
                                                    || fa == SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Kaitori_6Line
                                                    || fa == SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Tegaki6Line)
                                                {
                                                    // For these styles txtFreeItem2 receives false from
                                                    // SetTextReadOnly, while txtMaruHinCount and
                                                    // txtTsuboHinCount below receive true.
                                                    var f = NSDD_Ctrl.NSDD_Head_Hyakaten01.NSDCtrlIndex.txtFreeItem2;

                                                    //乙品
                                                    if (!this.IsInitReadOnly(NSDSystemTable.TableNo.Tbl_UriageDenpyou
                                                                             , 1
                                                                             , (int)NSDD_Ctrl.NSDD_Head_Hyakaten01.NSDCtrlIndex.txtOtsuHinCount))
                                                    {
                                                        // This step runs only when IsInitReadOnly returns
                                                        // false for the slip table, row 1 and the
                                                        // txtOtsuHinCount index given above; otherwise
                                                        // txtFreeItem2 keeps its current state.
                                                        Hyakaten_Txt = Head.get_Ctrl_Txt(f);
                                                        SetTextReadOnly(ref Hyakaten_Txt, false);
                                                        Head.set_Ctrl_Txt(f, Hyakaten_Txt);
                                                    }


                                                    //丸数品
                                                    f = NSDD_Ctrl.NSDD_Head_Hyakaten01.NSDCtrlIndex.txtMaruHinCount;
                                                    // txtMaruHinCount is passed true with no
                                                    // IsInitReadOnly check, so it is set this way for
                                                    // every style in this group.
                                                    Hyakaten_Txt = Head.get_Ctrl_Txt(f);
                                                    SetTextReadOnly(ref Hyakaten_Txt, true);
                                                    Head.set_Ctrl_Txt(f, Hyakaten_Txt);

                                                    //坪数品
                                                    f = NSDD_Ctrl.NSDD_Head_Hyakaten01.NSDCtrlIndex.txtTsuboHinCount;
                                                    // txtTsuboHinCount is treated like txtMaruHinCount:
                                                    // passed true unconditionally for this group of
                                                    // styles.
                                                    Hyakaten_Txt = Head.get_Ctrl_Txt(f);
                                                    SetTextReadOnly(ref Hyakaten_Txt, true);
                                                    Head.set_Ctrl_Txt(f, Hyakaten_Txt);

                                                }

                                                else if (fa == SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Kaitori_5Line_GaiMoji)
                                                {

                                                    //丸数品
                                                    var f = NSDD_Ctrl.NSDD_Head_Hyakaten01.NSDCtrlIndex.txtMaruHinCount;
                                                    // For D_Hyakaten_Kaitori_5Line_GaiMoji all three
                                                    // fields, txtMaruHinCount, txtTsuboHinCount and
                                                    // txtFreeItem2, are passed true, with no
                                                    // IsInitReadOnly checks.
                                                    Hyakaten_Txt = Head.get_Ctrl_Txt(f);
                                                    SetTextReadOnly(ref Hyakaten_Txt, true);
                                                    Head.set_Ctrl_Txt(f, Hyakaten_Txt);

                                                    //坪数品
                                                    f = NSDD_Ctrl.NSDD_Head_Hyakaten01.NSDCtrlIndex.txtTsuboHinCount;
                                                    // Same fetch, pass true and store-back sequence for
                                                    // txtTsuboHinCount in this style.
                                                    Hyakaten_Txt = Head.get_Ctrl_Txt(f);
                                                    SetTextReadOnly(ref Hyakaten_Txt, true);
                                                    Head.set_Ctrl_Txt(f, Hyakaten_Txt);

                                                    //小社品
                                                    f = NSDD_Ctrl.NSDD_Head_Hyakaten01.NSDCtrlIndex.txtFreeItem2;
                                                    // Unlike the seven-style group, this style passes
                                                    // true for txtFreeItem2 too.
                                                    Hyakaten_Txt = Head.get_Ctrl_Txt(f);
                                                    SetTextReadOnly(ref Hyakaten_Txt, true);
                                                    Head.set_Ctrl_Txt(f, Hyakaten_Txt);

                                                }

                                                else if (fa == SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_6Line)
                                                {

                                                    //小社品
                                                    var f = NSDD_Ctrl.NSDD_Head_Hyakaten01.NSDCtrlIndex.txtFreeItem2;
                                                    // For D_Hyakaten_6Line the pattern is inverted:
                                                    // txtFreeItem2 receives true, and the two count
                                                    // fields below may receive false.
                                                    Hyakaten_Txt = Head.get_Ctrl_Txt(f);
                                                    SetTextReadOnly(ref Hyakaten_Txt, true);
                                                    Head.set_Ctrl_Txt(f, Hyakaten_Txt);

                                                    //丸数品
                                                    f = NSDD_Ctrl.NSDD_Head_Hyakaten01.NSDCtrlIndex.txtMaruHinCount;
                                                    // txtMaruHinCount is passed false only when
                                                    // IsInitReadOnly returns false for row 1 and the
                                                    // txtFreeItem2 index named in this call; otherwise
                                                    // it is left untouched.
                                                    if (!this.IsInitReadOnly(NSDSystemTable.TableNo.Tbl_UriageDenpyou
                                                                             , 1
                                                                             , (int)NSDD_Ctrl.NSDD_Head_Hyakaten01.NSDCtrlIndex.txtFreeItem2))
                                                    {
                                                        Hyakaten_Txt = Head.get_Ctrl_Txt(f);
                                                        SetTextReadOnly(ref Hyakaten_Txt, false);
                                                        Head.set_Ctrl_Txt(f, Hyakaten_Txt);
                                                    }

                                                    //坪数品
                                                    f = NSDD_Ctrl.NSDD_Head_Hyakaten01.NSDCtrlIndex.txtTsuboHinCount;
                                                    // txtTsuboHinCount is passed false only when
                                                    // IsInitReadOnly returns false for row 1 and the
                                                    // txtMaruHinCount index named in this call.
                                                    if (!this.IsInitReadOnly(NSDSystemTable.TableNo.Tbl_UriageDenpyou
                                                                             , 1
                                                                             , (int)NSDD_Ctrl.NSDD_Head_Hyakaten01.NSDCtrlIndex.txtMaruHinCount))
                                                    {
                                                        Hyakaten_Txt = Head.get_Ctrl_Txt(f);
                                                        SetTextReadOnly(ref Hyakaten_Txt, false);
                                                        Head.set_Ctrl_Txt(f, Hyakaten_Txt);
                                                    }
                                                }
                                            }


                                            // This second switch on the same style controls detail
                                            // row 5 of Cls_InputMeisai_Hyakaten01, so it needs at
                                            // least six elements; the comments in the cases
                                            // describe 5-line styles as lacking the row and 6-line
                                            // styles as having it.
                                            switch (Style)
                                            {
                                                //5行の場合外字用「SR」は無し
                                                case SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Kaitori_5Line:
                                                // The five 5-line styles, including
                                                // D_Hyakaten_Kaitori_5Line_GaiMoji, share the body
                                                // below that disables and hides row 5.
                                                case SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Itaku_5Line:
                                                case SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Kaitori_5Line_GaiMoji_Nothing:
                                                case SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Itaku_5Line_GaiMoji_Nothing:
                                                case SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Kaitori_5Line_GaiMoji:
                                                    ((Control)this.Cls_InputMeisai_Hyakaten01[5]).Enabled = false;
                                                    ((Control)this.Cls_InputMeisai_Hyakaten01[5]).Visible = false;
                                                    // Both Enabled and Visible are set false, so the
                                                    // extra row can neither be seen nor reached while a
                                                    // 5-line style is chosen.
                                                    break;
                                                //6行の場合は外字用「SR」有り

                                                case SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Itaku_6Line:

                                                // The four 6-line styles share one body that enables
                                                // and shows row 5 again, undoing what a 5-line style
                                                // did before.
                                                case SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Kaitori_6Line:

                                                case SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_6Line:

                                                case SFrm_UriageMain.NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Tegaki6Line:
                                                    ((Control)this.Cls_InputMeisai_Hyakaten01[5]).Enabled = true;
                                                    ((Control)this.Cls_InputMeisai_Hyakaten01[5]).Visible = true;
                                                    // Both Enabled and Visible are set true, so
                                                    // switching from a 5-line style back to a 6-line
                                                    // style restores the row.
                                                    break;
                                                // An unknown style leaves row 5 in whatever state
                                                // the last recognised style left it.
                                                default:
                                                    {
                                                        // Nothing is changed for an unrecognised style; the
                                                        // row keeps its earlier Enabled and Visible values.
                                                        break;
                                                    }
                                            }
                                        }
                                    }

                                    // Ends the department-store branch; the shared section after
                                    // the switch still runs.
                                    break;
                                // For the Kashi slip, only detail fields are recalculated, and
                                // only while display data is not being read, so loading a saved
                                // slip does not trigger these recalculations.
                                case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi:

                                    //明細の場合
                                    if (data.Cls_FieldInfo.Int_HeaderMeisaiStyle == NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai
                                        && this.BlnCls_ReadDispData == false)
                                    {
                                        // UBound with dimension 2 gives the upper bound of the
                                        // second dimension of Int_MeisaiTextIndexList;
                                        // Information.UBound throws if the array has fewer
                                        // dimensions, which the outer handlers absorb.
                                        var ub = Microsoft.VisualBasic.Information.UBound((Array)this.Cls_NowDenpyouKind.Int_MeisaiTextIndexList, 2);
                                        // Int_GyouNo is one-based, so 1 is subtracted to get the
                                        // row's starting index in Cls_TextBoxList; every row
                                        // offset used below, such as +9, +15 or +38, is added to
                                        // this start.
                                        var TextIndexStart = this.Cls_NowDenpyouKind.Cls_MeisaiInfo.get_StartTextIndex((data.Int_GyouNo - 1));
                                        // TextBoxList is the slip's full list of boxes; a row's
                                        // fields sit at fixed offsets from TextIndexStart, while
                                        // index 17 read on the next lines is an absolute position
                                        // holding the calculation style.
                                        var TextBoxList = this.Cls_NowDenpyouKind.Cls_TextBoxList;
                                        NSDTextBox Init_TextBox;

                                        // Suuryou and URi collect the two values copied into
                                        // offsets 15 and 17; Sime_Suuryou and Sime_Kingaku are
                                        // their products with the calculated value, written into
                                        // offsets 16 and 18.
                                        float Suuryou = 0f;
                                        float URi = 0f;
                                        float Sime_Suuryou = 0f;
                                        float Sime_Kingaku = 0f;
                                        float Sime_Tanka = 0f;
                                        // Bln_Calc starts true, so any detail field other than a
                                        // blank 7, 9 or 10 still fires the LostFocus handlers of
                                        // offsets 15 to 18 after the switch.
                                        bool Bln_Calc = true;
                                        // The style text is read as a single, rounded and cast to
                                        // the calculation style enum; Math.Round on the widened
                                        // value rounds halves to even, so 1.5 and 2.5 both give 2.
                                        var Type_CalcStyle = (NSDSystemTable.NSDTbl_CustomerKashiInfo.NSD_CALC_STYLE)Convert.ToInt32(System.Math.Round(Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[17]).SetTextBox.Text)));

                                        // Both flags start true; when they are false the
                                        // field-15/17 branch below computes offsets 16 and 18
                                        // itself, and the LostFocus calls on offsets 15 and 17 are
                                        // skipped.
                                        bool BlnAutoCalc = true;
                                        bool BlnAutoUriCalc = true;

                                        //管理者設定 -> 伝票エントリー設定を取得
                                        if (Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_DayPcDateInfo[4].Bln_KashiDenpyouTankaChange == true)
                                        {
                                            // When the entry setting Bln_KashiDenpyouTankaChange
                                            // in Cls_DayPcDateInfo[4] is true, both flags are
                                            // cleared together, so in this method they are always
                                            // either both true or both false.
                                            BlnAutoCalc = false;
                                            BlnAutoUriCalc = false;
                                        }

                                        // Field numbers 7, 9 and 10 fill a row from a typed value,
                                        // 15 and 17 recompute the products when the flags are off,
                                        // and any other field number falls to the LostFocus calls
                                        // below.
                                        switch (data.Cls_FieldInfo.Int_FieldNo)
                                        {
                                            // Field 7: the typed value is combined with row counts
                                            // according to the calculation style, then copied and
                                            // multiplied into offsets 15 to 18.
                                            case 7:
                                                //入力が空の場合 何もしない
                                                if (Mdl_Common.NSDIsNullOrEmpty(item.SetTextBox.Text))
                                                {
                                                    // A blank field 7 turns off the LostFocus step
                                                    // below, so clearing the field does not rewrite the
                                                    // row.
                                                    Bln_Calc = false;
                                                    // This break leaves the field switch, not just the
                                                    // if, so nothing else in case 7 runs.
                                                    break;
                                                }

                                                // Only STYLE_UNIT and STYLE_BARA are handled; any
                                                // other style writes nothing here but still lets the
                                                // LostFocus calls run.
                                                switch (Type_CalcStyle)
                                                {
                                                    case NSDSystemTable.NSDTbl_CustomerKashiInfo.NSD_CALC_STYLE.STYLE_UNIT:
                                                        {
                                                            //単位計算
                                                            var Type_InputCalcStyleValue = Mdl_LowLevelFunction.ConvertSing(item.SetTextBox.Text);
                                                            // The typed value is kept as the result unless the
                                                            // quantity at offset 36 is zero, in which case it is
                                                            // multiplied by a count built from offsets 29 to 35.
                                                            var Type_InputCalcStyleValue_Set = Type_InputCalcStyleValue;

                                                            // Offset 9 is cleared through
                                                            // InitCtrol_TextBoxValue, which takes the box by
                                                            // ref; storing it back keeps the list slot pointing
                                                            // at whatever the helper left in the variable.
                                                            Init_TextBox = (NSDTextBox)TextBoxList[TextIndexStart + 9];
                                                            InitCtrol_TextBoxValue(ref Init_TextBox);
                                                            TextBoxList[TextIndexStart + 9] = Init_TextBox;

                                                            // A non-zero value at offset 36 selects the else
                                                            // branch: offset 10 is cleared and the unit price
                                                            // comes from offset 28.
                                                            Suuryou = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 36]).SetTextBox.Text);

                                                            if (Suuryou == 0)
                                                            {
                                                                // With offset 36 at zero, the count at offset 29 is
                                                                // used; if that is also zero, a count is built from
                                                                // the pack figures below.
                                                                var Kosuu = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 29]).SetTextBox.Text);

                                                                if (Kosuu == 0)
                                                                {
                                                                    // Offset 30 is the starting count; when it is zero,
                                                                    // Kosuu becomes 0 and the result below becomes 0.
                                                                    var Irisuu = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 30]).SetTextBox.Text);
                                                                    if (Irisuu != 0)
                                                                    {
                                                                        // The multiplier comes from offset 32; if that is
                                                                        // zero, offset 33 is tried and, when offset 35 is
                                                                        // non-zero, multiplied by it.
                                                                        var Kakesuu = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 32]).SetTextBox.Text);
                                                                        if (Kakesuu == 0)
                                                                        {
                                                                            Kakesuu = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 33]).SetTextBox.Text);
                                                                            if (Kakesuu != 0)
                                                                            {
                                                                                var KakeSuuryou = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 35]).SetTextBox.Text);
                                                                                if (KakeSuuryou != 0)
                                                                                {
                                                                                    // Worked example: offset 30 = 12, offset 32 empty,
                                                                                    // offset 33 = 3, offset 35 = 4 gives Kakesuu = 12,
                                                                                    // then Irisuu = 144.
                                                                                    Kakesuu = Kakesuu * KakeSuuryou;
                                                                                }
                                                                            }
                                                                        }
                                                                        // If offsets 32 and 33 are both zero, Kakesuu stays
                                                                        // 0 and Irisuu becomes 0, so the row result is 0.
                                                                        Irisuu = Irisuu * Kakesuu;
                                                                    }
                                                                    Kosuu = Irisuu;
                                                                }

                                                                // Continuing the example with a typed 2, the result
                                                                // is 2 × 144 = 288, which is written to offset 10.
                                                                Type_InputCalcStyleValue_Set = Type_InputCalcStyleValue * Kosuu;

                                                                // In this branch the quantity is replaced by offset
                                                                // 38 and the unit price taken from offset 34 before
                                                                // they are copied into offsets 15 and 17.
                                                                Suuryou = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 38]).SetTextBox.Text);
                                                                URi = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 34]).SetTextBox.Text);
                                                                ((NSDTextBox)TextBoxList[TextIndexStart + 10]).SetTextBox.Text = Conversions.ToString(Type_InputCalcStyleValue_Set);
                                                            }
                                                            else
                                                            {
                                                                // With a non-zero offset 36 the calculated result is
                                                                // not shown, so offset 10 is cleared and the typed
                                                                // value itself is used below.
                                                                Init_TextBox = (NSDTextBox)TextBoxList[TextIndexStart + 10];
                                                                InitCtrol_TextBoxValue(ref Init_TextBox);
                                                                TextBoxList[TextIndexStart + 10] = Init_TextBox;

                                                                // Suuryou keeps the offset 36 value from above, and
                                                                // the unit price comes from offset 28.
                                                                URi = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 28]).SetTextBox.Text);
                                                            }

                                                            ((NSDTextBox)TextBoxList[TextIndexStart + 15]).SetTextBox.Text = Conversions.ToString(Suuryou);
                                                            ((NSDTextBox)TextBoxList[TextIndexStart + 17]).SetTextBox.Text = Conversions.ToString(URi);

                                                            // Offset 16 receives result × quantity; for 288 and
                                                            // a quantity of 5 it shows 1440.
                                                            Sime_Suuryou = Type_InputCalcStyleValue_Set * Suuryou;
                                                            ((NSDTextBox)TextBoxList[TextIndexStart + 16]).SetTextBox.Text = Conversions.ToString(Sime_Suuryou);

                                                            // Offset 18 receives result × unit price; for 288
                                                            // and a price of 150 it shows 43200.
                                                            Sime_Kingaku = Type_InputCalcStyleValue_Set * URi;
                                                            ((NSDTextBox)TextBoxList[TextIndexStart + 18]).SetTextBox.Text = Conversions.ToString(Sime_Kingaku);
                                                            // Offsets 15 to 18 are now filled; their LostFocus
                                                            // handlers run after the switch.
                                                            break;
                                                        }
                                                    // STYLE_BARA: the typed value is multiplied by
                                                    // offset 30 when that is non-zero, otherwise by
                                                    // offset 29, and only offsets 15 and 17 are copied
                                                    // here.
                                                    case NSDSystemTable.NSDTbl_CustomerKashiInfo.NSD_CALC_STYLE.STYLE_BARA:
                                                        {
                                                            //バラ計算
                                                            var Type_InputCalcStyleValue2 = Mdl_LowLevelFunction.ConvertSing(item.SetTextBox.Text);
                                                            // This multiplier from offset 30 decides the branch:
                                                            // zero sends the product to offset 10, non-zero
                                                            // sends it to offset 9.
                                                            var Type_SiireTanka2 = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 30]).SetTextBox.Text);

                                                            if (Type_SiireTanka2 == 0)
                                                            {
                                                                Init_TextBox = (NSDTextBox)TextBoxList[TextIndexStart + 9];
                                                                InitCtrol_TextBoxValue(ref Init_TextBox);
                                                                TextBoxList[TextIndexStart + 9] = Init_TextBox;

                                                                // Offset 9 is cleared first; then, for example,
                                                                // offset 29 = 6 and a typed 4 put 24 into offset 10.
                                                                var Type_Kosuu2 = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 29]).SetTextBox.Text);
                                                                ((NSDTextBox)TextBoxList[TextIndexStart + 10]).SetTextBox.Text = Conversions.ToString(Type_Kosuu2 * Type_InputCalcStyleValue2);
                                                            }
                                                            else
                                                            {
                                                                ((NSDTextBox)TextBoxList[TextIndexStart + 9]).SetTextBox.Text = Conversions.ToString(Type_SiireTanka2 * Type_InputCalcStyleValue2);
                                                            }

                                                            // Quantity and unit price come from offsets 38 and
                                                            // 34; offsets 16 and 18 are not written in this
                                                            // style, but their LostFocus handlers are still
                                                            // called below.
                                                            Suuryou = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 38]).SetTextBox.Text);
                                                            ((NSDTextBox)TextBoxList[TextIndexStart + 15]).SetTextBox.Text = Conversions.ToString(Suuryou);

                                                            URi = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 34]).SetTextBox.Text);
                                                            ((NSDTextBox)TextBoxList[TextIndexStart + 17]).SetTextBox.Text = Conversions.ToString(URi);
                                                            break;
                                                        }
                                                }
                                                // Ends field 7 after whichever calculation style
                                                // ran.
                                                break;

                                            // Field 9 follows the same pattern as field 7, but
                                            // clears offset 7 and builds its multiplier from
                                            // offsets 32, 33 and 35 only.
                                            case 9:
                                                //入力が空の場合 何もしない
                                                if (Mdl_Common.NSDIsNullOrEmpty(item.SetTextBox.Text))
                                                {
                                                    // A blank field 9 turns off the LostFocus step and
                                                    // leaves the row unchanged.
                                                    Bln_Calc = false;
                                                    break;
                                                }

                                                // As with field 7, only STYLE_UNIT and STYLE_BARA
                                                // write values; other styles leave Bln_Calc true.
                                                switch (Type_CalcStyle)
                                                {
                                                    case NSDSystemTable.NSDTbl_CustomerKashiInfo.NSD_CALC_STYLE.STYLE_UNIT:
                                                        {
                                                            //単位計算
                                                            var Type_CalcSuryou = Mdl_LowLevelFunction.ConvertSing(item.SetTextBox.Text);
                                                            // The typed value is kept unless the quantity at
                                                            // offset 37 is zero.
                                                            var Type_InputSuryou1 = Type_CalcSuryou;

                                                            // Offset 7 is cleared through the by-ref helper and
                                                            // stored back before anything is calculated.
                                                            Init_TextBox = (NSDTextBox)TextBoxList[TextIndexStart + 7];
                                                            InitCtrol_TextBoxValue(ref Init_TextBox);
                                                            TextBoxList[TextIndexStart + 7] = Init_TextBox;

                                                            // A non-zero offset 37 selects the else branch:
                                                            // offset 10 is cleared and the unit price comes from
                                                            // offset 31.
                                                            Suuryou = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 37]).SetTextBox.Text);

                                                            if (Suuryou == 0)
                                                            {
                                                                // Multiplier: offset 32, or else offset 33 times
                                                                // offset 35 when both are non-zero; with offset 33 =
                                                                // 6 and offset 35 empty it stays 6.
                                                                var Kakesuu2 = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 32]).SetTextBox.Text);
                                                                if (Kakesuu2 == 0)
                                                                {
                                                                    Kakesuu2 = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 33]).SetTextBox.Text);
                                                                    if (Kakesuu2 != 0)
                                                                    {
                                                                        var KakeSuuryou2 = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 35]).SetTextBox.Text);
                                                                        if (KakeSuuryou2 != 0)
                                                                        {
                                                                            Kakesuu2 = Kakesuu2 * KakeSuuryou2;
                                                                        }
                                                                    }
                                                                }

                                                                // If both offsets 32 and 33 are zero the multiplier
                                                                // is 0 and so is the result; with a typed 5 and
                                                                // multiplier 6 the result is 30.
                                                                Type_InputSuryou1 = Type_CalcSuryou * Kakesuu2;

                                                                // Quantity and price come from offsets 38 and 34
                                                                // here, as in field 7, and the result goes to offset
                                                                // 10.
                                                                Suuryou = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 38]).SetTextBox.Text);
                                                                URi = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 34]).SetTextBox.Text);
                                                                ((NSDTextBox)TextBoxList[TextIndexStart + 10]).SetTextBox.Text = Conversions.ToString(Type_InputSuryou1);
                                                            }
                                                            else
                                                            {
                                                                // With a non-zero quantity at offset 37, offset 10
                                                                // is cleared and the typed value is used unchanged.
                                                                Init_TextBox = (NSDTextBox)TextBoxList[TextIndexStart + 10];
                                                                InitCtrol_TextBoxValue(ref Init_TextBox);
                                                                TextBoxList[TextIndexStart + 10] = Init_TextBox;

                                                                // Unit price is read from offset 31 for this branch.
                                                                URi = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 31]).SetTextBox.Text);
                                                            }

                                                            ((NSDTextBox)TextBoxList[TextIndexStart + 15]).SetTextBox.Text = Conversions.ToString(Suuryou);
                                                            ((NSDTextBox)TextBoxList[TextIndexStart + 17]).SetTextBox.Text = Conversions.ToString(URi);

                                                            // Offset 16 receives result × quantity and offset 18
                                                            // below receives result × unit price.
                                                            Sime_Suuryou = Type_InputSuryou1 * Suuryou;
                                                            ((NSDTextBox)TextBoxList[TextIndexStart + 16]).SetTextBox.Text = Conversions.ToString(Sime_Suuryou);

                                                            Sime_Kingaku = Type_InputSuryou1 * URi;
                                                            ((NSDTextBox)TextBoxList[TextIndexStart + 18]).SetTextBox.Text = Conversions.ToString(Sime_Kingaku);
                                                            // Ends the STYLE_UNIT branch of field 9.
                                                            break;
                                                        }
                                                    // STYLE_BARA for field 9: offset 10 becomes the
                                                    // typed value times offset 33, with no zero checks,
                                                    // so an empty offset 33 writes 0.
                                                    case NSDSystemTable.NSDTbl_CustomerKashiInfo.NSD_CALC_STYLE.STYLE_BARA:
                                                        {
                                                            //バラ計算
                                                            var Type_CalcSuryou2 = Mdl_LowLevelFunction.ConvertSing(item.SetTextBox.Text);

                                                            // For offset 33 = 8 and a typed 3, offset 10
                                                            // receives 24.
                                                            var Type_Tanka2 = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 33]).SetTextBox.Text);
                                                            ((NSDTextBox)TextBoxList[TextIndexStart + 10]).SetTextBox.Text = Conversions.ToString(Type_Tanka2 * Type_CalcSuryou2);

                                                            // Offsets 15 and 17 are copied from offsets 38 and
                                                            // 34; 16 and 18 are not recomputed here.
                                                            Suuryou = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 38]).SetTextBox.Text);
                                                            ((NSDTextBox)TextBoxList[TextIndexStart + 15]).SetTextBox.Text = Conversions.ToString(Suuryou);

                                                            URi = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 34]).SetTextBox.Text);
                                                            ((NSDTextBox)TextBoxList[TextIndexStart + 17]).SetTextBox.Text = Conversions.ToString(URi);
                                                            break;
                                                        }
                                                }
                                                // Ends field 9.
                                                break;

                                            // Field 10: the typed value is multiplied directly by
                                            // offsets 38 and 34 for every calculation style.
                                            case 10:
                                                {
                                                    //入力が空の場合 何もしない
                                                    if (Mdl_Common.NSDIsNullOrEmpty(item.SetTextBox.Text))
                                                    {
                                                        // A blank field 10 skips all writes and the
                                                        // LostFocus step.
                                                        Bln_Calc = false;
                                                        // Inside this case block the break still leaves the
                                                        // field switch.
                                                        break;
                                                    }

                                                    // For STYLE_UNIT only, offsets 7 and 9 are cleared
                                                    // first, so the row is left with field 10 as its
                                                    // only source value.
                                                    if (Type_CalcStyle == NSDSystemTable.NSDTbl_CustomerKashiInfo.NSD_CALC_STYLE.STYLE_UNIT)
                                                    {
                                                        Init_TextBox = (NSDTextBox)TextBoxList[TextIndexStart + 7];
                                                        InitCtrol_TextBoxValue(ref Init_TextBox);
                                                        TextBoxList[TextIndexStart + 7] = Init_TextBox;

                                                        Init_TextBox = (NSDTextBox)TextBoxList[TextIndexStart + 9];
                                                        InitCtrol_TextBoxValue(ref Init_TextBox);
                                                        TextBoxList[TextIndexStart + 9] = Init_TextBox;
                                                    }

                                                    // No zero or count checks apply here: the typed
                                                    // value is used as is.
                                                    var Type_InputTanka1 = Mdl_LowLevelFunction.ConvertSing(item.SetTextBox.Text);

                                                    // Offset 15 receives offset 38, and offset 16 below
                                                    // receives typed value × that quantity.
                                                    Suuryou = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 38]).SetTextBox.Text);
                                                    ((NSDTextBox)TextBoxList[TextIndexStart + 15]).SetTextBox.Text = Conversions.ToString(Suuryou);

                                                    URi = Mdl_LowLevelFunction.ConvertSing(((NSDTextBox)TextBoxList[TextIndexStart + 34]).SetTextBox.Text);
                                                    ((NSDTextBox)TextBoxList[TextIndexStart + 17]).SetTextBox.Text = Conversions.ToString(URi);

                                                    // With a typed 120 and offset 38 = 3, offset 16
                                                    // shows 360.
                                                    Sime_Suuryou = Type_InputTanka1 * Suuryou;
                                                    ((NSDTextBox)TextBoxList[TextIndexStart + 16]).SetTextBox.Text = Conversions.ToString(Sime_Suuryou);

                                                    // Offset 18 receives typed value × offset 34.
                                                    Sime_Kingaku = Type_InputTanka1 * URi;
                                                    ((NSDTextBox)TextBoxList[TextIndexStart + 18]).SetTextBox.Text = Conversions.ToString(Sime_Kingaku);
                                                    break;
                                                }

                                            // Fields 15 and 17 share one branch that recomputes
                                            // the products only when the entry setting cleared the
                                            // auto-calc flags.
                                            case 15:
                                            case 17:
                                                // With both flags true this case does nothing, but
                                                // Bln_Calc stays true so the four LostFocus calls
                                                // below still run.
                                                if (BlnAutoCalc == false || BlnAutoUriCalc == false)
                                                {
                                                    // Sime_Tanka collects the row's value: for
                                                    // STYLE_UNIT the first non-blank of offsets 7, 9 and
                                                    // 10, otherwise offset 10.
                                                    Sime_Tanka = 0;

                                                    if (Type_CalcStyle == NSDSystemTable.NSDTbl_CustomerKashiInfo.NSD_CALC_STYLE.STYLE_UNIT)
                                                    {
                                                        // Trim means a box holding only spaces counts as
                                                        // blank and the next offset is tried.
                                                        if (Mdl_Common.NSDIsNullOrEmpty(((NSDTextBox)TextBoxList[TextIndexStart + 7]).SetTextBox.Text.Trim()))
                                                        {
                                                            if (Mdl_Common.NSDIsNullOrEmpty(((NSDTextBox)TextBoxList[TextIndexStart + 9]).SetTextBox.Text.Trim()))
                                                            {
                                                                // Conversions.ToSingle throws on empty or
                                                                // non-numeric text, so a blank offset 10 ends the
                                                                // handler in the inner catch without writing 16 or
                                                                // 18.
                                                                Sime_Tanka = Conversions.ToSingle(((NSDTextBox)TextBoxList[TextIndexStart + 10]).SetTextBox.Text);
                                                            }
                                                            else
                                                            {
                                                                Sime_Tanka = Conversions.ToSingle(((NSDTextBox)TextBoxList[TextIndexStart + 9]).SetTextBox.Text);
                                                            }
                                                        }
                                                        else
                                                        {
                                                            Sime_Tanka = Conversions.ToSingle(((NSDTextBox)TextBoxList[TextIndexStart + 7]).SetTextBox.Text);
                                                        }
                                                    }
                                                    else
                                                    {
                                                        // Styles other than STYLE_UNIT always read offset
                                                        // 10.
                                                        Sime_Tanka = Conversions.ToSingle(((NSDTextBox)TextBoxList[TextIndexStart + 10]).SetTextBox.Text);
                                                    }

                                                    // Offset 16 becomes Sime_Tanka × offset 15; for 120
                                                    // and 3 that is 360.
                                                    if (!BlnAutoCalc)
                                                    {
                                                        Suuryou = Conversions.ToSingle(((NSDTextBox)TextBoxList[TextIndexStart + 15]).SetTextBox.Text);
                                                        Sime_Suuryou = Sime_Tanka * Suuryou;
                                                        ((NSDTextBox)TextBoxList[TextIndexStart + 16]).SetTextBox.Text = Conversions.ToString(Sime_Suuryou);
                                                    }

                                                    // Offset 18 becomes Sime_Tanka × offset 17; Suuryou
                                                    // and Sime_Suuryou are reused here to hold those
                                                    // values.
                                                    if (!BlnAutoUriCalc)
                                                    {
                                                        Suuryou = Conversions.ToSingle(((NSDTextBox)TextBoxList[TextIndexStart + 17]).SetTextBox.Text);
                                                        Sime_Suuryou = Sime_Tanka * Suuryou;
                                                        ((NSDTextBox)TextBoxList[TextIndexStart + 18]).SetTextBox.Text = Conversions.ToString(Sime_Suuryou);
                                                    }
                                                }
                                                // Ends fields 15 and 17.
                                                break;
                                        }

                                        // Runs after any field apart from a blank 7, 9 or 10 and
                                        // fires the row's LostFocus handlers, after the values
                                        // above are written.
                                        if (Bln_Calc)
                                        {
                                            // Offsets 15 and 17 are skipped when the flags are
                                            // off, while 16 and 18 are always refreshed.
                                            if (BlnAutoCalc)
                                            {
                                                ((NSDTextBox)TextBoxList[TextIndexStart + 15]).SetText_LostFocus();
                                            }

                                            ((NSDTextBox)TextBoxList[TextIndexStart + 16]).SetText_LostFocus();

                                            if (BlnAutoUriCalc)
                                            {
                                                ((NSDTextBox)TextBoxList[TextIndexStart + 17]).SetText_LostFocus();
                                            }

                                            ((NSDTextBox)TextBoxList[TextIndexStart + 18]).SetText_LostFocus();
                                        }
                                    }
                                    // Ends the Kashi branch, which does nothing when the change is
                                    // on a header field or while display data is being read.
                                    break;

                                // For the sports slip only header field 3 matters;
                                // ChangeCtrl_Sports does the control switching.
                                case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports:

                                    //スポーツ伝票のヘッダ項目の変更の場合
                                    if (data.Cls_FieldInfo.Int_FieldNo == 3)
                                    {
                                        if (data.Cls_FieldInfo.Int_HeaderMeisaiStyle == NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header)
                                        {
                                            // Called only for header field 3, so detail fields
                                            // with field number 3 are ignored.
                                            ChangeCtrl_Sports();
                                        }
                                    }

                                    // Ends the sports branch; the shared section below still runs.
                                    break;


                                // For the turnaround slip, a change to header field 3 first passes
                                // false to SetTextReadOnly for a fixed set of header and footer
                                // boxes, then passes true for the subsets listed by style, and
                                // finally shows or hides detail rows.
                                case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround:

                                    // Each IsInitReadOnly check below uses the slip table and row
                                    // 9; TableTextIndex is the position passed to that check and
                                    // MeisaiDataIndex is the control index in the header or
                                    // footer.
                                    var TeiseiTable = NSDSystemTable.TableNo.Tbl_UriageDenpyou;
                                    var HeadIndex = 9;
                                    int MeisaiDataIndex = 0;
                                    int TableTextIndex = 0;

                                    //見出し制御情報の変更か？
                                    if (data.Cls_FieldInfo.Int_FieldNo == 3 && data.Cls_FieldInfo.Int_HeaderMeisaiStyle == NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header)
                                    {
                                        // The text of field 3 is converted to a turnaround style;
                                        // an unknown value still resets the boxes below but
                                        // matches none of the style cases.
                                        var Style = (SFrm_UriageMain.NSD_PG_D_Turnaround_DKind)Mdl_LowLevelFunction.ConvertInt32(item.SetTextBox.Text);
                                        var Head = this.NsdD_Head_Turnaround1;
                                        var foot = this.NsdD_Footer_Turnaround1;
                                        System.Windows.Forms.TextBox Turnaround_Txt;

                                        //ヘッダの項目を入力可にする
                                        var k = 0;
                                        // Loop over four header pairs (table index, control
                                        // index): (18,16), (19,17), (20,15) and (8,18).
                                        do
                                        {
                                            switch (k)
                                            {
                                                case 0:
                                                    TableTextIndex = 18;
                                                    MeisaiDataIndex = 16;
                                                    break;
                                                case 1:
                                                    TableTextIndex = 19;
                                                    MeisaiDataIndex = 17;
                                                    break;
                                                case 2:
                                                    TableTextIndex = 20;
                                                    MeisaiDataIndex = 15;
                                                    break;
                                                case 3:
                                                    TableTextIndex = 8;
                                                    MeisaiDataIndex = 18;
                                                    break;
                                            }
                                            // Each box is passed false only when IsInitReadOnly
                                            // returns false for its table position; otherwise it
                                            // is left as is.
                                            if (!this.IsInitReadOnly(TeiseiTable, HeadIndex, TableTextIndex))
                                            {
                                                Turnaround_Txt = Head.get_Ctrl_Txt((NSDD_Ctrl.NSDD_Head_Turnaround.NSDCtrlIndex)MeisaiDataIndex);
                                                SetTextReadOnly(ref Turnaround_Txt, false);
                                                Head.set_Ctrl_Txt((NSDD_Ctrl.NSDD_Head_Turnaround.NSDCtrlIndex)MeisaiDataIndex, Turnaround_Txt);
                                            }

                                            k = k + 1;
                                        }
                                        while (k <= 3);

                                        //フッタの項目を入力可にする
                                        var j = 0;
                                        // Loop over five footer pairs: (25,34), (26,35), (27,36),
                                        // (28,33) and (29,37).
                                        do
                                        {
                                            switch (j)
                                            {
                                                case 0:
                                                    TableTextIndex = 25;
                                                    MeisaiDataIndex = 34;
                                                    break;
                                                case 1:
                                                    TableTextIndex = 26;
                                                    MeisaiDataIndex = 35;
                                                    break;
                                                case 2:
                                                    TableTextIndex = 27;
                                                    MeisaiDataIndex = 36;
                                                    break;
                                                case 3:
                                                    TableTextIndex = 28;
                                                    MeisaiDataIndex = 33;
                                                    break;
                                                case 4:
                                                    TableTextIndex = 29;
                                                    MeisaiDataIndex = 37;
                                                    break;
                                            }
                                            // Same IsInitReadOnly gate as for the header, so these
                                            // resets must run before the per-style pass below,
                                            // which may pass true for the same boxes.
                                            if (!this.IsInitReadOnly(TeiseiTable, HeadIndex, TableTextIndex))
                                            {
                                                Turnaround_Txt = foot.get_Ctrl_Txt((NSDD_Ctrl.NSDD_Footer_Turnaround.NSDCtrlIndex)MeisaiDataIndex);
                                                SetTextReadOnly(ref Turnaround_Txt, false);
                                                foot.set_Ctrl_Txt((NSDD_Ctrl.NSDD_Footer_Turnaround.NSDCtrlIndex)MeisaiDataIndex, Turnaround_Txt);
                                            }

                                            j = j + 1;
                                        }
                                        while (j <= 4);

                                        // Styles 1 to 4 keep every reset box at false; the Type
                                        // and Tegaki styles pass true for all nine boxes, and
                                        // Type_1 and Tegaki_1 pass true for the first three header
                                        // boxes and one footer box.
                                        switch (Style)
                                        {
                                            case SFrm_UriageMain.NSD_PG_D_Turnaround_DKind.D_Turnaround_1:

                                            case SFrm_UriageMain.NSD_PG_D_Turnaround_DKind.D_Turnaround_2:

                                            case SFrm_UriageMain.NSD_PG_D_Turnaround_DKind.D_Turnaround_3:

                                            case SFrm_UriageMain.NSD_PG_D_Turnaround_DKind.D_Turnaround_4:

                                                // Styles 1 to 4 need no further change after the
                                                // reset.
                                                break;

                                            case SFrm_UriageMain.NSD_PG_D_Turnaround_DKind.D_Turnaround_Type:

                                                {
                                                    // D_Turnaround_Type: repeats the four header pairs
                                                    // from the reset, this time passing true.
                                                    var fe = 0;
                                                    do
                                                    {
                                                        switch (fe)
                                                        {
                                                            case 0:
                                                                TableTextIndex = 18;
                                                                MeisaiDataIndex = 16;
                                                                break;
                                                            case 1:
                                                                TableTextIndex = 19;
                                                                MeisaiDataIndex = 17;
                                                                break;
                                                            case 2:
                                                                TableTextIndex = 20;
                                                                MeisaiDataIndex = 15;
                                                                break;
                                                            case 3:
                                                                TableTextIndex = 8;
                                                                MeisaiDataIndex = 18;
                                                                break;
                                                        }
                                                        // As in the reset, only boxes for which
                                                        // IsInitReadOnly returns false are changed.
                                                        if (!this.IsInitReadOnly(TeiseiTable, HeadIndex, TableTextIndex))
                                                        {
                                                            Turnaround_Txt = Head.get_Ctrl_Txt((NSDD_Ctrl.NSDD_Head_Turnaround.NSDCtrlIndex)MeisaiDataIndex);
                                                            SetTextReadOnly(ref Turnaround_Txt, true);
                                                            Head.set_Ctrl_Txt((NSDD_Ctrl.NSDD_Head_Turnaround.NSDCtrlIndex)MeisaiDataIndex, Turnaround_Txt);
                                                        }

                                                        fe = fe + 1;
                                                    }
                                                    while (fe <= 3);

                                                    // Then the five footer pairs are passed true, so
                                                    // every box reset above receives true again.
                                                    var i = 0;
                                                    do
                                                    {
                                                        switch (i)
                                                        {
                                                            case 0:
                                                                TableTextIndex = 25;
                                                                MeisaiDataIndex = 34;
                                                                break;
                                                            case 1:
                                                                TableTextIndex = 26;
                                                                MeisaiDataIndex = 35;
                                                                break;
                                                            case 2:
                                                                TableTextIndex = 27;
                                                                MeisaiDataIndex = 36;
                                                                break;
                                                            case 3:
                                                                TableTextIndex = 28;
                                                                MeisaiDataIndex = 33;
                                                                break;
                                                            case 4:
                                                                TableTextIndex = 29;
                                                                MeisaiDataIndex = 37;
                                                                break;
                                                        }
                                                        if (!this.IsInitReadOnly(TeiseiTable, HeadIndex, TableTextIndex))
                                                        {
                                                            Turnaround_Txt = foot.get_Ctrl_Txt((NSDD_Ctrl.NSDD_Footer_Turnaround.NSDCtrlIndex)MeisaiDataIndex);
                                                            SetTextReadOnly(ref Turnaround_Txt, true);
                                                            foot.set_Ctrl_Txt((NSDD_Ctrl.NSDD_Footer_Turnaround.NSDCtrlIndex)MeisaiDataIndex, Turnaround_Txt);
                                                        }

                                                        i = i + 1;
                                                    }
                                                    while (i <= 4);
                                                    // Ends the Type style.
                                                    break;
                                                }

                                            case SFrm_UriageMain.NSD_PG_D_Turnaround_DKind.D_Turnaround_Type_1:

                                                {
                                                    // D_Turnaround_Type_1: only the first three header
                                                    // pairs are passed true; the pair (8,18) keeps the
                                                    // false it received in the reset.
                                                    var fg = 0;
                                                    do
                                                    {
                                                        switch (fg)
                                                        {
                                                            case 0:
                                                                TableTextIndex = 18;
                                                                MeisaiDataIndex = 16;
                                                                break;
                                                            case 1:
                                                                TableTextIndex = 19;
                                                                MeisaiDataIndex = 17;
                                                                break;
                                                            case 2:
                                                                TableTextIndex = 20;
                                                                MeisaiDataIndex = 15;
                                                                break;
                                                        }
                                                        if (!this.IsInitReadOnly(TeiseiTable, HeadIndex, TableTextIndex))
                                                        {
                                                            Turnaround_Txt = Head.get_Ctrl_Txt((NSDD_Ctrl.NSDD_Head_Turnaround.NSDCtrlIndex)MeisaiDataIndex);
                                                            SetTextReadOnly(ref Turnaround_Txt, true);
                                                            Head.set_Ctrl_Txt((NSDD_Ctrl.NSDD_Head_Turnaround.NSDCtrlIndex)MeisaiDataIndex, Turnaround_Txt);
                                                        }

                                                        fg = fg + 1;
                                                    }
                                                    while (fg <= 2);

                                                    // Of the footer boxes only (29,37) is passed true;
                                                    // the other four keep false.
                                                    TableTextIndex = 29;
                                                    MeisaiDataIndex = 37;
                                                    if (!this.IsInitReadOnly(TeiseiTable, HeadIndex, TableTextIndex))
                                                    {
                                                        Turnaround_Txt = foot.get_Ctrl_Txt((NSDD_Ctrl.NSDD_Footer_Turnaround.NSDCtrlIndex)MeisaiDataIndex);
                                                        SetTextReadOnly(ref Turnaround_Txt, true);
                                                        foot.set_Ctrl_Txt((NSDD_Ctrl.NSDD_Footer_Turnaround.NSDCtrlIndex)MeisaiDataIndex, Turnaround_Txt);
                                                    }
                                                    // Ends the Type_1 style.
                                                    break;
                                                }

                                            case SFrm_UriageMain.NSD_PG_D_Turnaround_DKind.D_Turnaround_Tegaki:

                                                {
                                                    // D_Turnaround_Tegaki uses the same four header and
                                                    // five footer pairs as D_Turnaround_Type, all passed
                                                    // true.
                                                    var fc = 0;
                                                    do
                                                    {
                                                        switch (fc)
                                                        {
                                                            case 0:
                                                                TableTextIndex = 18;
                                                                MeisaiDataIndex = 16;
                                                                break;
                                                            case 1:
                                                                TableTextIndex = 19;
                                                                MeisaiDataIndex = 17;
                                                                break;
                                                            case 2:
                                                                TableTextIndex = 20;
                                                                MeisaiDataIndex = 15;
                                                                break;
                                                            case 3:
                                                                TableTextIndex = 8;
                                                                MeisaiDataIndex = 18;
                                                                break;
                                                        }
                                                        if (!this.IsInitReadOnly(TeiseiTable, HeadIndex, TableTextIndex))
                                                        {
                                                            Turnaround_Txt = Head.get_Ctrl_Txt((NSDD_Ctrl.NSDD_Head_Turnaround.NSDCtrlIndex)MeisaiDataIndex);
                                                            SetTextReadOnly(ref Turnaround_Txt, true);
                                                            Head.set_Ctrl_Txt((NSDD_Ctrl.NSDD_Head_Turnaround.NSDCtrlIndex)MeisaiDataIndex, Turnaround_Txt);
                                                        }

                                                        fc = fc + 1;
                                                    }
                                                    while (fc <= 3);

                                                    // Footer pass identical to the Type style.
                                                    var i = 0;
                                                    do
                                                    {
                                                        switch (i)
                                                        {
                                                            case 0:
                                                                TableTextIndex = 25;
                                                                MeisaiDataIndex = 34;
                                                                break;
                                                            case 1:
                                                                TableTextIndex = 26;
                                                                MeisaiDataIndex = 35;
                                                                break;
                                                            case 2:
                                                                TableTextIndex = 27;
                                                                MeisaiDataIndex = 36;
                                                                break;
                                                            case 3:
                                                                TableTextIndex = 28;
                                                                MeisaiDataIndex = 33;
                                                                break;
                                                            case 4:
                                                                TableTextIndex = 29;
                                                                MeisaiDataIndex = 37;
                                                                break;
                                                        }
                                                        if (!this.IsInitReadOnly(TeiseiTable, HeadIndex, TableTextIndex))
                                                        {
                                                            Turnaround_Txt = foot.get_Ctrl_Txt((NSDD_Ctrl.NSDD_Footer_Turnaround.NSDCtrlIndex)MeisaiDataIndex);
                                                            SetTextReadOnly(ref Turnaround_Txt, true);
                                                            foot.set_Ctrl_Txt((NSDD_Ctrl.NSDD_Footer_Turnaround.NSDCtrlIndex)MeisaiDataIndex, Turnaround_Txt);
                                                        }

                                                        i = i + 1;
                                                    }
                                                    while (i <= 4);

                                                    // Ends the Tegaki style.
                                                    break;
                                                }

                                            case SFrm_UriageMain.NSD_PG_D_Turnaround_DKind.D_Turnaround_Tegaki_1:

                                                {
                                                    // D_Turnaround_Tegaki_1 matches Type_1: three header
                                                    // pairs and the footer pair (29,37) are passed true.
                                                    var fi = 0;
                                                    do
                                                    {
                                                        switch (fi)
                                                        {
                                                            case 0:
                                                                TableTextIndex = 18;
                                                                MeisaiDataIndex = 16;
                                                                break;
                                                            case 1:
                                                                TableTextIndex = 19;
                                                                MeisaiDataIndex = 17;
                                                                break;
                                                            case 2:
                                                                TableTextIndex = 20;
                                                                MeisaiDataIndex = 15;
                                                                break;
                                                        }
                                                        if (!this.IsInitReadOnly(TeiseiTable, HeadIndex, TableTextIndex))
                                                        {
                                                            Turnaround_Txt = Head.get_Ctrl_Txt((NSDD_Ctrl.NSDD_Head_Turnaround.NSDCtrlIndex)MeisaiDataIndex);
                                                            SetTextReadOnly(ref Turnaround_Txt, true);
                                                            Head.set_Ctrl_Txt((NSDD_Ctrl.NSDD_Head_Turnaround.NSDCtrlIndex)MeisaiDataIndex, Turnaround_Txt);
                                                        }

                                                        fi = fi + 1;
                                                    }
                                                    while (fi <= 2);

                                                    // The single footer pair is set directly instead of
                                                    // by loop.
                                                    TableTextIndex = 29;
                                                    MeisaiDataIndex = 37;
                                                    if (!this.IsInitReadOnly(TeiseiTable, HeadIndex, TableTextIndex))
                                                    {
                                                        Turnaround_Txt = foot.get_Ctrl_Txt((NSDD_Ctrl.NSDD_Footer_Turnaround.NSDCtrlIndex)MeisaiDataIndex);
                                                        SetTextReadOnly(ref Turnaround_Txt, true);
                                                        foot.set_Ctrl_Txt((NSDD_Ctrl.NSDD_Footer_Turnaround.NSDCtrlIndex)MeisaiDataIndex, Turnaround_Txt);
                                                    }

                                                    // Ends the Tegaki_1 style.
                                                    break;
                                                }
                                        }


                                        // Second switch on the style sets how many detail rows
                                        // from index 6 upward are enabled and visible; rows 0 to 5
                                        // are never touched.
                                        switch (Style)
                                        {
                                            case SFrm_UriageMain.NSD_PG_D_Turnaround_DKind.D_Turnaround_1:

                                            case SFrm_UriageMain.NSD_PG_D_Turnaround_DKind.D_Turnaround_Type:

                                            case SFrm_UriageMain.NSD_PG_D_Turnaround_DKind.D_Turnaround_Type_1:

                                            case SFrm_UriageMain.NSD_PG_D_Turnaround_DKind.D_Turnaround_Tegaki:

                                            case SFrm_UriageMain.NSD_PG_D_Turnaround_DKind.D_Turnaround_Tegaki_1:

                                                {
                                                    // These five styles disable and hide every row from
                                                    // index 6 to the end of Cls_InputMeisai_Turnaround.
                                                    for (var i = 6; i < Cls_InputMeisai_Turnaround.Length; i++)
                                                    {
                                                        ((Control)this.Cls_InputMeisai_Turnaround[i]).Enabled = false;
                                                        ((Control)this.Cls_InputMeisai_Turnaround[i]).Visible = false;
                                                    }

                                                    break;
                                                }

                                            case SFrm_UriageMain.NSD_PG_D_Turnaround_DKind.D_Turnaround_2:
                                                {
                                                    // Style 2 shows rows 6 to 8 and hides the rest, so
                                                    // it needs at least nine elements in the array or
                                                    // the loop throws.
                                                    for (var i = 6; i <= 8; i++)
                                                    {
                                                        ((Control)this.Cls_InputMeisai_Turnaround[i]).Enabled = true;
                                                        ((Control)this.Cls_InputMeisai_Turnaround[i]).Visible = true;
                                                    }

                                                    // Rows from 9 onward are disabled and hidden for
                                                    // style 2.
                                                    for (var i = 9; i < Cls_InputMeisai_Turnaround.Length; i++)
                                                    {
                                                        ((Control)this.Cls_InputMeisai_Turnaround[i]).Enabled = false;
                                                        ((Control)this.Cls_InputMeisai_Turnaround[i]).Visible = false;
                                                    }

                                                    break;
                                                }

                                            case SFrm_UriageMain.NSD_PG_D_Turnaround_DKind.D_Turnaround_3:
                                                {
                                                    // Style 3 shows rows 6 to 9 and hides the rest, so
                                                    // it needs at least ten elements.
                                                    for (var i = 6; i <= 9; i++)
                                                    {
                                                        ((Control)this.Cls_InputMeisai_Turnaround[i]).Enabled = true;
                                                        ((Control)this.Cls_InputMeisai_Turnaround[i]).Visible = true;
                                                    }

                                                    // Rows from 10 onward are disabled and hidden for
                                                    // style 3.
                                                    for (var i = 10; i < Cls_InputMeisai_Turnaround.Length; i++)
                                                    {
                                                        ((Control)this.Cls_InputMeisai_Turnaround[i]).Enabled = false;
                                                        ((Control)this.Cls_InputMeisai_Turnaround[i]).Visible = false;
                                                    }

                                                    break;
                                                }

                                            case SFrm_UriageMain.NSD_PG_D_Turnaround_DKind.D_Turnaround_4:
                                                {
                                                    // Style 4 enables and shows every row from 6 to the
                                                    // end; an unknown style changes no rows.
                                                    for (var i = 6; i < Cls_InputMeisai_Turnaround.Length; i++)
                                                    {
                                                        ((Control)this.Cls_InputMeisai_Turnaround[i]).Enabled = true;
                                                        ((Control)this.Cls_InputMeisai_Turnaround[i]).Visible = true;
                                                    }

                                                    break;
                                                }
                                        }
                                    }
                                    // Ends the turnaround branch.
                                    break;


                            }



                            // While display data is being read, the per-kind reactions above still
                            // run but the recursive refresh, formula and tax steps are skipped;
                            // the finally still clears the flag.
                            if (this.BlnCls_ReadDispData)
                                return;

                            int index = 0;

                            // Source boxes are refreshed first by calling this same handler for
                            // each index in Int_AutoCalcSourceIndexNo, so their own formulas run
                            // before this box computes its result.
                            if (ItemInfo.Int_AutoCalcSourceIndexNo != null)
                            {
                                for (index = 0; index < ItemInfo.Int_AutoCalcSourceIndexNo.Length; index++)
                                {
                                    // Indexes refer to data.Cls_TextList; an index outside the
                                    // list throws, which the inner catch absorbs and ends this
                                    // call.
                                    var Calc_Textbox = (NSDTextBox)data.Cls_TextList[ItemInfo.Int_AutoCalcSourceIndexNo[index]];
                                    // This item's flag is still true during these nested calls, so
                                    // if a chain leads back to this box with the same text, that
                                    // nested call returns early.
                                    this.TextBox_TextChanged(Calc_Textbox, e);
                                }
                            }

                            // The formula is evaluated only when auto-calc is set for the item,
                            // the box is not focused, and a current box is set and is not this
                            // one, so the value is not overwritten in a box that has focus.
                            if (ItemInfo.Bln_AutoCalc == true && item.SetTextBox != null && item.SetTextBox.Focused == false && this.Cls_Now_TxtBox != null && this.Cls_Now_TxtBox.Equals(sender) == false)
                            {
                                // A null index list, a first index of 0 or a missing formula list
                                // skips evaluation but still allows the tax step below.
                                if (ItemInfo.Int_AutoCalcItemIndex != null && ItemInfo.Int_AutoCalcItemIndex[0] != 0 && ItemInfo.Int_AutoCalcItemFormulaNo != null)
                                {
                                    // Operand 0 is the start value and operand i uses formula i−1,
                                    // so the last operand is capped at the index list length minus
                                    // one; for example, 3 indexes and 5 formulas give last = 2.
                                    int lastOperandIndex = ItemInfo.Int_AutoCalcItemFormulaNo.Length;
                                    if (lastOperandIndex > ItemInfo.Int_AutoCalcItemIndex.Length - 1)
                                    {
                                        lastOperandIndex = ItemInfo.Int_AutoCalcItemIndex.Length - 1;
                                    }

                                    // Bln_Check stays true while no non-blank operand has been
                                    // found; Bln_Skip stops the arithmetic entirely.
                                    bool Bln_Check = true;
                                    bool Bln_Skip = false;
                                    object Calc_Result = null;
                                    // For items flagged Bln_CheckTotalTeisei, every operand 0 to
                                    // last is scanned first, and the formula is skipped if all are
                                    // blank.
                                    if (ItemInfo.Bln_CheckTotalTeisei)
                                    {
                                        for (index = 0; index <= lastOperandIndex; index++)
                                        {
                                            // A fixed value in Str_AutoCalcItemValue takes
                                            // priority over the text box at the same position;
                                            // that array needs at least last + 1 entries.
                                            object Check_Value = ItemInfo.Str_AutoCalcItemValue[index];
                                            if (Check_Value == null)
                                            {
                                                Check_Value = ((NSDTextBox)data.Cls_TextList[ItemInfo.Int_AutoCalcItemIndex[index]]).SetTextBox.Text;
                                            }

                                            if (!Mdl_Common.NSDIsNullOrEmpty(Conversions.ToString(Check_Value)))
                                            {
                                                Bln_Check = false;
                                                break;
                                            }
                                        }

                                        // On a turnaround slip with both settings on, header
                                        // control 16 is set to 1 when any operand is non-blank and
                                        // to 0 when all are blank.
                                        if (this.Cls_CalcInfo.Bln_Check_AutoSettingTeiseiAri)
                                        {
                                            switch (this.Cls_NowDenpyouKind.Int_Kind)
                                            {
                                                case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround:

                                                    if (this.Cls_CalcInfo.Bln_AutoSettingTeiseiAri == true)
                                                    {
                                                        this.NsdD_Head_Turnaround1.get_Ctrl_Txt((NSDD_Ctrl.NSDD_Head_Turnaround.NSDCtrlIndex)16).Text = Conversions.ToString(!Bln_Check ? 1 : 0);
                                                    }

                                                    break;
                                            }
                                        }

                                        // If every operand was blank, no calculation is done and
                                        // the result handling below decides whether to clear the
                                        // box.
                                        if (Bln_Check)
                                            Bln_Skip = true;

                                    }

                                    if (!Bln_Skip)
                                    {
                                        // Calc_Result starts as the raw text of the first operand
                                        // box; a non-blank value marks that data exists.
                                        Calc_Result = ((NSDTextBox)data.Cls_TextList[ItemInfo.Int_AutoCalcItemIndex[0]]).SetTextBox.Text;

                                        if (!Mdl_Common.NSDIsNullOrEmpty(Conversions.ToString(Calc_Result)))
                                        {
                                            Bln_Check = false;
                                        }
                                        else if (ItemInfo.Bln_CheckTeiseiKbn)
                                        {
                                            // With Bln_CheckTeiseiKbn set, a blank first operand
                                            // stops the calculation.
                                            Bln_Skip = true;
                                        }
                                        else if (ItemInfo.Bln_CheckTotalTeisei == true && this.Cls_CalcInfo.Int_TotalTeiseiCalcStyle == NSDSystemTable.NSDCustomerGroup_Info.NSD_CalcPrint_TotalTeiseiStyle.Style_TeiseiAndSuu)
                                        {
                                            // Under the TeiseiAndSuu total style, a blank first
                                            // operand is replaced by the text of the matching
                                            // sub-item box.
                                            Calc_Result = null;
                                            Calc_Result = ((NSDTextBox)data.Cls_TextList[ItemInfo.Int_AutoCalcSubItemIndex[0]]).SetTextBox.Text;
                                            if (!Mdl_Common.NSDIsNullOrEmpty(Conversions.ToString(Calc_Result)))
                                            {
                                                Bln_Check = false;
                                            }
                                        }
                                    }

                                    if (!Bln_Skip)
                                    {
                                        // A blank or non-numeric start value becomes 0, so for
                                        // example "abc" + 5 gives 5.
                                        if (!Versioned.IsNumeric(RuntimeHelpers.GetObjectValue(Calc_Result)))
                                        {
                                            Calc_Result = 0;
                                        }

                                        // Operands 1 to last are folded into Calc_Result left to
                                        // right, each with the formula just before it; there is no
                                        // operator precedence, so 2 + 3 × 4 gives 20.
                                        for (index = 1; index <= lastOperandIndex; index++)
                                        {

                                            // As in the scan above, a fixed value overrides the
                                            // text box at this position.
                                            object Calc_Operand = ItemInfo.Str_AutoCalcItemValue[index];
                                            if (Calc_Operand == null)
                                            {
                                                Calc_Operand = ((NSDTextBox)data.Cls_TextList[ItemInfo.Int_AutoCalcItemIndex[index]]).SetTextBox.Text;
                                                // Under TeiseiAndSuu a blank operand falls back to
                                                // its sub-item box, so Int_AutoCalcSubItemIndex must
                                                // be at least as long as the operands used.
                                                if (Mdl_Common.NSDIsNullOrEmpty(Conversions.ToString(Calc_Operand)) && ItemInfo.Bln_CheckTotalTeisei == true && this.Cls_CalcInfo.Int_TotalTeiseiCalcStyle == NSDSystemTable.NSDCustomerGroup_Info.NSD_CalcPrint_TotalTeiseiStyle.Style_TeiseiAndSuu)
                                                {
                                                    Calc_Operand = null;
                                                    Calc_Operand = ((NSDTextBox)data.Cls_TextList[ItemInfo.Int_AutoCalcSubItemIndex[index]]).SetTextBox.Text;
                                                }
                                            }
                                            if (!Mdl_Common.NSDIsNullOrEmpty(Conversions.ToString(Calc_Operand)))
                                            {
                                                // A non-blank operand marks that data exists, which
                                                // decides the result handling below.
                                                Bln_Check = false;
                                            }
                                            else
                                            {
                                                //ブレイクされていない場合は計算しない
                                                if (Bln_Check)
                                                    continue;

                                                // A blank operand after some data was found clears
                                                // the result under multiplication or division, while
                                                // plus and minus keep the running value.
                                                switch (ItemInfo.Int_AutoCalcItemFormulaNo[index - 1])
                                                {
                                                    case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_FormulaNo.Formula_Multiplication:
                                                        Calc_Result = null;
                                                        break;
                                                    case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_FormulaNo.Formula_Division:
                                                        Calc_Result = null;
                                                        break;
                                                }
                                            }

                                            // Blank and non-numeric operands are skipped here, so
                                            // they never reach the arithmetic below.
                                            if (!Versioned.IsNumeric(RuntimeHelpers.GetObjectValue(Calc_Operand)))
                                                continue;

                                            // Arithmetic is done in decimal; a null result from a
                                            // cleared multiplication or division converts to 0, so
                                            // a later plus starts again from 0 (10 × blank + 5
                                            // gives 5).
                                            switch (ItemInfo.Int_AutoCalcItemFormulaNo[index - 1])
                                            {
                                                case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_FormulaNo.Formula_Plus:
                                                    {
                                                        Calc_Result = decimal.Add(Conversions.ToDecimal(Calc_Result), Conversions.ToDecimal(Calc_Operand));
                                                        break;
                                                    }
                                                case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_FormulaNo.Formula_Minus:
                                                    {
                                                        Calc_Result = decimal.Subtract(Conversions.ToDecimal(Calc_Result), Conversions.ToDecimal(Calc_Operand));
                                                        break;
                                                    }
                                                case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_FormulaNo.Formula_Multiplication:
                                                    {
                                                        Calc_Result = decimal.Multiply(Conversions.ToDecimal(Calc_Result), Conversions.ToDecimal(Calc_Operand));
                                                        break;
                                                    }
                                                case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_FormulaNo.Formula_Division:
                                                    {
                                                        // A zero divisor makes decimal.Divide throw, which
                                                        // ends the call in the inner catch without changing
                                                        // the box.
                                                        Calc_Result = decimal.Divide(Conversions.ToDecimal(Calc_Result), Conversions.ToDecimal(Calc_Operand));
                                                        break;
                                                    }
                                            }
                                        }
                                    }

                                    //金額を求められない場合
                                    if (Bln_Check == true)
                                    {
                                        // When no operand had data, the box is cleared only if
                                        // Bln_CalcAllNothingClearData is set; otherwise its text
                                        // is left alone.
                                        if (ItemInfo.Bln_CalcAllNothingClearData)
                                        {
                                            InitCtrol_TextBoxValue(ref item);
                                        }
                                    }
                                    //端数有りフラグがたっている場合待避金額を編集する
                                    else if (ItemInfo.Bln_CheckHasuu)
                                    {
                                        // Rounding applies only to a numeric result; a null result
                                        // is handled in the else branch below.
                                        if (Calc_Result != null && Versioned.IsNumeric(RuntimeHelpers.GetObjectValue(Calc_Result)))
                                        {
                                            decimal f = Conversions.ToDecimal(Calc_Result);
                                            switch (Cls_CalcInfo.Int_HasuuStyle)
                                            {

                                                case NSDSystemTable.NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle.Style_Cut:

                                                    // Style_Cut truncates toward zero: 12.7 becomes 12
                                                    // and −12.7 becomes −12.
                                                    f = Conversion.Fix(f);

                                                    break;

                                                case NSDSystemTable.NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle.Style_4Down5Up:

                                                    // Style_4Down5Up adds or subtracts 0.5 in double and
                                                    // truncates, rounding half away from zero: 12.5
                                                    // gives 13, −12.5 gives −13, 12.4 gives 12.
                                                    if (decimal.Compare(f, decimal.Zero) >= 0)
                                                    {
                                                        f = new decimal(Conversion.Fix(Convert.ToDouble(f) + 0.5d));
                                                    }
                                                    else
                                                    {
                                                        f = new decimal(Conversion.Fix(Convert.ToDouble(f) - 0.5d));
                                                    }

                                                    break;

                                                case NSDSystemTable.NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle.Style_Up:

                                                    // Style_Up leaves whole numbers alone and moves any
                                                    // fraction away from zero: 12.1 gives 13 and −12.1
                                                    // gives −13; other styles keep the value unrounded.
                                                    if (decimal.Compare(Conversion.Fix(f), f) != 0)
                                                    {
                                                        if (decimal.Compare(f, decimal.Zero) >= 0)
                                                        {
                                                            f = Conversion.Fix(decimal.Add(f, decimal.One));
                                                        }

                                                        else
                                                        {
                                                            f = Conversion.Fix(decimal.Subtract(f, decimal.One));
                                                        }
                                                    }

                                                    break;
                                            }
                                            // The rounded value is written back into this box,
                                            // which is not re-entered because its flag and stored
                                            // text were set above.
                                            item.SetTextBox.Text = Conversions.ToString(f);
                                            if (Cls_CalcInfo.Bln_OverFlow)
                                            {
                                                //オーバーフローの判定を行う為再度文字列を取得する
                                                if (fk)
                                                {
                                                    if (item.SetTextBox.Text != null)
                                                    {
                                                        // When the written text is longer than the box's
                                                        // MaxLength the box is emptied; with MaxLength 7,
                                                        // "12345678" is cleared.
                                                        if (item.SetTextBox.Text.Length > item.SetTextBox.MaxLength)
                                                        {
                                                            item.SetTextBox.Text = null;
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                        else
                                        {
                                            // A null result, as left by a blank multiplication or
                                            // division operand, empties a box that still holds
                                            // text.
                                            if (!string.IsNullOrEmpty(item.SetTextBox.Text) && Calc_Result == null)
                                            {
                                                item.SetTextBox.Text = null;
                                            }
                                        }
                                    }
                                    else
                                    {
                                        // Without rounding the result is written as is; a null
                                        // result becomes an empty string.
                                        item.SetTextBox.Text = Conversions.ToString(Calc_Result);
                                        if (Cls_CalcInfo.Bln_OverFlow)
                                        {
                                            //オーバーフローの判定を行う為再度文字列を取得する
                                            if (fk)
                                            {
                                                if (item.SetTextBox.Text != null)
                                                {
                                                    // Same length check as in the rounding branch: text
                                                    // longer than MaxLength is removed.
                                                    if (item.SetTextBox.Text.Length > item.SetTextBox.MaxLength)
                                                    {
                                                        item.SetTextBox.Text = null;
                                                    }
                                                }
                                            }
                                        }
                                    }

                                    // When LostFocusDataChange is set, the box's SetText_LostFocus
                                    // runs after the new value is written.
                                    if (item.LostFocusDataChange)
                                    {
                                        item.SetText_LostFocus(item.SetTextBox);
                                    }
                                }

                                // Tax is recalculated for items with Bln_TaxCalc whether or not
                                // the formula conditions above were met.
                                if (ItemInfo.Bln_TaxCalc)
                                {
                                    // 消費税計算
                                    this.Calc_Tax();
                                }
                            }
                        }
                        catch (System.Exception)
                        {
                        }
                        finally
                        {

                            // Clearing the flag here lets the next change to this item run in
                            // full; it runs after normal completion, after the early return and
                            // after any swallowed exception.
                            ItemInfo.Bln_TextBox_TextChanged = false;

                        }


                    }
                }

            }
            catch (System.Exception)
            {
            }
        }

    }
}
