/*
 * Sets up one data-bound row of a profile property grid, using the row's DataRowView for the
 * property's type, stored value, default, flags and lock state. Cell 2 holds the add, remove,
 * unique and required buttons, each tagged with the property ID and the row index. Cell 1 holds
 * the editors, and the DATATYPE column (TEXT, DATE, NUMERIC, STATIC, EXTERNAL or USERGROUP) picks
 * which editor is filled, using the instance's lookup helpers. The CalledFrom field switches
 * between edit mode and profile search mode: search mode adds blank choices and drives the
 * date-criteria controls, while blnexternaluser suppresses the text suggestion list. Any exception
 * stops the row setup part way and is passed to Common.Error_Display.
 */
using System;

using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Xml.Linq;
using System.Collections.Generic;
using DevExpress.Web;


using System.Web.SessionState;
namespace EvlaVia
{
    public partial class ClsProfile : IDisposable
    {
        #region CreateProfilePropertyGridRow
 
        /// <summary>
        /// GrdRow.DataItem must be a DataRowView whose DataView also holds the neighbouring rows,
        /// because the previous row is read by position. PropertyID feeds the command names, the
        /// STATIC and EXTERNAL lookups and the client names, while the row's own PROPERTYID column
        /// drives the repeat check and the TEXT suggestion list. PropertyValues supplies the
        /// choices for STATIC properties only. Nothing is returned; every effect lands on the
        /// controls inside the row.
        /// </summary>
        public void CreateProfilePropertyGridRow(GridViewRow GrdRow, string PropertyID, DataTable PropertyValues)        
        {
            // Any failure below lands in the catch at the end and leaves the row only partly
            // configured. This covers a missing column, a DBNull flag, an absent control or a
            // malformed SAMPLE or PROPERTYVALUE.
            try
            {
                // Taken from the row's KEY column and later sent to the client as cp_values on
                // whichever editor this row shows.
                String keys = "";
               
                String PrevPropID = "";
             
                // The first data row has no predecessor, so PrevPropID stays empty and never
                // matches a real ID. For later rows the view entry one position earlier is read,
                // so rows of the same property must sit next to each other in the view for the
                // repeat check to see them.
                if (GrdRow.DataItemIndex != 0)
                {
                    PrevPropID = ((DataRowView)GrdRow.DataItem).DataView[GrdRow.DataItemIndex - 1].Row["PROPERTYID"].ToString();
                }
                keys = ((DataRowView)GrdRow.DataItem)["KEY"].ToString();

                // The description column becomes the hover text of the name cell.
                GrdRow.Cells[0].ToolTip = ((DataRowView)GrdRow.DataItem)["PROPERTYDESC"].ToString();

                // The four buttons in cell 2 are looked up without null checks, so the row
                // template has to contain all of them.
                ImageButton BtnAddProfileProperty = (ImageButton)GrdRow.Cells[2].FindControl("BtnAddProfileProperty");
                // Each button carries the property ID as CommandName and the row index as
                // CommandArgument, so a command handler receives both the property and the row
                // position from one click.
                BtnAddProfileProperty.CommandName = PropertyID;
                BtnAddProfileProperty.CommandArgument = GrdRow.RowIndex.ToString();

                ImageButton BtnRemoveProfileProperty = (ImageButton)GrdRow.Cells[2].FindControl("BtnRemoveProfileProperty");
                BtnRemoveProfileProperty.CommandName = PropertyID;
                BtnRemoveProfileProperty.CommandArgument = GrdRow.RowIndex.ToString();

                // Lock rule, repeated for every editor below: a row with non-empty DYNAMIC_TAGS
                // and a LOCKED value whose text is exactly "True" becomes read-only for any user
                // Common.IsAdmin rejects. Here it only disables removal; the add button is left as
                // the repeat check sets it.
                if (((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["DYNAMIC_TAGS"].ToString() != "" && ((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["LOCKED"].ToString() == "True" && !Common.IsAdmin(clsAppSetting.ApplicationSetting.UserID))
                {
                    BtnRemoveProfileProperty.Enabled = false;
                }

                ImageButton btnUnique = (ImageButton)GrdRow.Cells[2].FindControl("btnUniqueVal");
                btnUnique.CommandName = PropertyID;
                btnUnique.CommandArgument = GrdRow.RowIndex.ToString();
                // Convert.ToBoolean needs UNIQUEVAL to hold a convertible value, and a DBNull
                // throws into the catch. The button only marks the property: it is shown for
                // unique properties but is always disabled.
                btnUnique.Visible = Convert.ToBoolean(((DataRowView)GrdRow.DataItem)["UNIQUEVAL"]);
                btnUnique.Enabled = false;

                ImageButton BtnRequired = (ImageButton)GrdRow.Cells[2].FindControl("BtnRequiredProfileProperty");
                BtnRequired.CommandName = PropertyID;
                BtnRequired.CommandArgument = GrdRow.RowIndex.ToString();

                // The required marker follows the same pattern and is shown only when
                // REQUIREDFIELD is true, but it stays enabled.
                BtnRequired.Visible = Convert.ToBoolean(((DataRowView)GrdRow.DataItem)["REQUIREDFIELD"]);

                // When the previous row belongs to the same property, this row is another entry of
                // that property, so it offers removal instead of a second add. In the other case
                // the buttons keep their template visibility. Either way PrevPropID ends up equal
                // to this row's PROPERTYID, which the TEXT branch then uses to load suggestions.
                if (PrevPropID != ((DataRowView)GrdRow.DataItem)["PROPERTYID"].ToString())
                {
                    PrevPropID = ((DataRowView)GrdRow.DataItem)["PROPERTYID"].ToString();
                }
                else
                {
                    BtnRemoveProfileProperty.Visible = true;
                    BtnAddProfileProperty.Visible = false;
                }


                // The DATATYPE checks are separate ifs, but each compares against a different
                // word, so at most one branch runs. An unrecognised type leaves cell 1 as the
                // template made it.
                if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "TEXT")
                {
                    // TEXT uses a combo box so the user can pick a known value or type a new one.
                    // Its list shows the P1 column and keeps P2 as the item value.
                    ASPxComboBox TxtPropValue = (ASPxComboBox)GrdRow.Cells[1].FindControl("TxtPropValue");
                    {
                        TxtPropValue.TextField = "P1";
                        TxtPropValue.ValueField = "P2";
                        // External users get no suggestion list; the box is still shown and
                        // accepts free text.
                        if (!blnexternaluser)
                        {
                            // Suggestions are loaded for this row's property, since PrevPropID
                            // already equals the current PROPERTYID at this point.
                            DataTable dynvals = getdynamivpropvals(PrevPropID);
                            if (CalledFrom == eCalledFrom.ProfileSearch)
                            {
                                // In search mode a blank first entry lets the user leave this
                                // property out of the search. AcceptChanges marks the inserted row
                                // unchanged so the table reaches binding with no pending edits.
                                DataRow dr = dynvals.NewRow();
                                dr["P1"] = "";
                                dr["P2"] = "";
                                dynvals.Rows.InsertAt(dr, 0);
                                dynvals.AcceptChanges();
                            }

                            TxtPropValue.DataSource = dynvals;
                            TxtPropValue.DataBind();
                        }

                        // Removing any earlier entry first means Add never meets an existing
                        // cp_values key when the same control is set up again, since Add on a
                        // duplicate key would throw. The same remove-then-add pattern is used for
                        // every editor below.
                        if (TxtPropValue.JSProperties.ContainsKey("cp_values"))
                        {
                            TxtPropValue.JSProperties.Remove("cp_values");
                        }
                        TxtPropValue.JSProperties.Add("cp_values", keys.ToString());

                        // The stored value wins when it has any non-blank text; otherwise the
                        // default is used as is, untrimmed. For example, a PROPERTYVALUE of "  abc
                        // " shows "abc", and a blank one with DEFAULTVALUE "x" shows "x".
                        if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
                        {
                            TxtPropValue.Text = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim();
                        }
                        else
                        {
                            TxtPropValue.Text = ((DataRowView)GrdRow.DataItem)["DEFAULTVALUE"].ToString();
                        }
                        TxtPropValue.Visible = true;
                        // DropDown style keeps the text editable, whereas DropDownList would limit
                        // input to the listed items.
                        TxtPropValue.DropDownStyle = DropDownStyle.DropDown;

                        // Same lock rule as for the remove button, applied to the text box.
                        if (((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["DYNAMIC_TAGS"].ToString() != "" && ((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["LOCKED"].ToString() == "True" && !Common.IsAdmin(clsAppSetting.ApplicationSetting.UserID))
                        {
                            TxtPropValue.Enabled = false;
                        }
                    }

                    // The search template also carries the date-criteria controls. For a non-date
                    // type they are hidden with Visible=false, so they are not rendered at all.
                    // Each lookup is null-checked because the template may not contain every one
                    // of them. The same block repeats after each non-date type below.
                    if (CalledFrom == eCalledFrom.ProfileSearch)
                    {

                        ASPxComboBox cmbPPDateCriteria = (ASPxComboBox)GrdRow.Cells[1].FindControl("cmbPPDateCriteria");
                        if (cmbPPDateCriteria != null)
                        {
                            cmbPPDateCriteria.Visible = false;
                        }
                        ASPxDateEdit DtPPDatePropValue = (ASPxDateEdit)GrdRow.Cells[1].FindControl("DtPPDatePropValue");
                        if (DtPPDatePropValue != null)
                        {
                            DtPPDatePropValue.Visible = false;
                        }
                        ASPxComboBox CmbPPDatePropValue = (ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPPDatePropValue");
                        if (CmbPPDatePropValue != null)
                        {
                            CmbPPDatePropValue.Visible = false;
                        }

                        ASPxSpinEdit spnPPDatePropVal = (ASPxSpinEdit)GrdRow.Cells[1].FindControl("spnPPDatePropVal");
                        if (spnPPDatePropVal != null)
                        {
                            spnPPDatePropVal.Visible = false;
                        }
                        ASPxLabel lblDatePropVal = (ASPxLabel)GrdRow.Cells[1].FindControl("lblDatePropVal");
                        if (lblDatePropVal != null)
                        {
                            lblDatePropVal.Visible = false;
                        }
                    }
                }

                #region Date

                // DATE behaves differently by mode: search mode builds a criterion editor from the
                // pieces of PROPERTYVALUE, while edit mode shows a single date picker.
                if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "DATE")
                {
                    // In search mode PROPERTYVALUE is read as space-separated tokens, an operator
                    // first and its operand second. The operator decides which of the three
                    // operand controls is visible.
                    if (CalledFrom == eCalledFrom.ProfileSearch)
                    {
                        ASPxComboBox cmbPPDateCriteria = (ASPxComboBox)GrdRow.Cells[1].FindControl("cmbPPDateCriteria");
                        if (cmbPPDateCriteria != null)
                        {
                            // Items display Reg_Lang text and keep the English text as their
                            // value, so the stored operator token is matched against the English
                            // value.
                            cmbPPDateCriteria.ValueField = "English";
                            cmbPPDateCriteria.TextField = "Reg_Lang";
                            cmbPPDateCriteria.DataSource = CreateDateCriteriaTable();
                            cmbPPDateCriteria.DataBind();

                            cmbPPDateCriteria.DropDownStyle = DropDownStyle.DropDownList;
                            // Adding DataItemIndex to the client name gives each row's controls a
                            // distinct client-side name, so page script can address one row's
                            // criteria, date, list and spin controls separately.
                            cmbPPDateCriteria.ClientInstanceName = string.Format("cmbPPDateCriteria{0}", GrdRow.DataItemIndex);
                            cmbPPDateCriteria.Visible = true;
                            if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
                            {
                                // Only the first token is kept; for example, "IN 3" selects IN.
                                string col = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim().Split(' ')[0];
                                cmbPPDateCriteria.Value = col;
                            }

                        }
                        ASPxDateEdit DtPPDatePropValue = (ASPxDateEdit)GrdRow.Cells[1].FindControl("DtPPDatePropValue");
                        if (DtPPDatePropValue != null)
                        {

                            if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
                            {
                                string val = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim().Split(' ')[0];
                                // Comparison operators take a date operand: "< d" shows the date
                                // editor holding d. Other operators, or an empty value, hide it
                                // with ClientVisible=false. Unlike Visible=false, this still
                                // renders the control hidden, so the browser can reveal it later.
                                if (val == "=" || val == "<" || val == ">")
                                {
                                    DtPPDatePropValue.ClientVisible = true;
                                    // Token index 1 must exist, so an operator with no operand
                                    // throws here into the catch. Only the second token is used,
                                    // so an operand that contains spaces is cut at its first
                                    // space.
                                    DtPPDatePropValue.Value = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim().Split(' ')[1];
                                }
                                else
                                {
                                    DtPPDatePropValue.ClientVisible = false;
                                }
                            }
                            else
                            {
                                DtPPDatePropValue.ClientVisible = false;
                            }


                            DtPPDatePropValue.ClientInstanceName = string.Format("DtPPDatePropValue{0}", GrdRow.DataItemIndex);
                        }
                        ASPxComboBox CmbPPDatePropValue = (ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPPDatePropValue");
                        if (CmbPPDatePropValue != null)
                        {
                            CmbPPDatePropValue.ValueField = "English";
                            CmbPPDatePropValue.TextField = "Reg_Lang";
                            CmbPPDatePropValue.DataSource = CreateDateTable();
                            CmbPPDatePropValue.DataBind();
                            CmbPPDatePropValue.DropDownStyle = DropDownStyle.DropDownList;
                            CmbPPDatePropValue.ClientInstanceName = string.Format("CmbPPDatePropValue{0}", GrdRow.DataItemIndex);
                            if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
                            {
                                string val = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim().Split(' ')[0];
                                // IS takes its operand from the fixed list built by
                                // CreateDateTable. The empty-token test cannot succeed for a
                                // trimmed non-empty value, because its first token always has
                                // text.
                                if (val == "IS" || val == "")
                                {
                                    CmbPPDatePropValue.ClientVisible = true;
                                    CmbPPDatePropValue.Value = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim().Split(' ')[1].ToString().Trim();
                                }
                                else
                                {
                                    CmbPPDatePropValue.ClientVisible = false;
                                }
                            }
                            else
                            {
                                // With no stored criterion, this list is the one operand control
                                // left visible, while the date and spin editors start hidden.
                                CmbPPDatePropValue.ClientVisible = true;
                            }
                        }

                        ASPxSpinEdit spnPPDatePropVal = (ASPxSpinEdit)GrdRow.Cells[1].FindControl("spnPPDatePropVal");
                        ASPxLabel lblPPDate = (ASPxLabel)GrdRow.Cells[1].FindControl("lblDatePropVal");
                        if (spnPPDatePropVal != null)
                        {
                            if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
                            {
                                string val = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim().Split(' ')[0];
                                // IN and WITHIN take a count typed into the spin editor, which is
                                // shown together with its label. For example, "WITHIN 7" shows the
                                // spin editor set to "7" along with the label.
                                if (val == "IN" || val == "WITHIN")
                                {
                                    spnPPDatePropVal.ClientVisible = true;
                                    spnPPDatePropVal.Value = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim().Split(' ')[1].ToString().Trim();
                                    if (lblPPDate != null)
                                    {
                                        lblPPDate.ClientVisible = true;
                                    }

                                }
                                else
                                {
                                    spnPPDatePropVal.ClientVisible = false;
                                    if (lblPPDate != null)
                                    {
                                        lblPPDate.ClientVisible = false;
                                    }
                                }
                            }
                            else
                            {
                                spnPPDatePropVal.ClientVisible = false;
                                if (lblPPDate != null)
                                {
                                    lblPPDate.ClientVisible = false;
                                }
                            }
                            // The spin editor, and its label when the template has one, get client
                            // names suffixed with DataItemIndex like the other search controls.
                            spnPPDatePropVal.ClientInstanceName = string.Format("spnPPDatePropVal{0}", GrdRow.DataItemIndex);
                            if (lblPPDate != null)
                            {
                                lblPPDate.ClientInstanceName = string.Format("lblDatePropVal{0}", GrdRow.DataItemIndex);
                            }


                        }
                    }
                    else
                    {
                        // In edit mode a plain date picker is used, which edits in month/day/year
                        // form without leading zeros. The control is not null-checked, so the
                        // template must contain it.
                        ASPxDateEdit DtPropValue = (ASPxDateEdit)GrdRow.Cells[1].FindControl("DtPropValue");
                        {
                            DtPropValue.EditFormat = EditFormat.Custom;
                            DtPropValue.EditFormatString = "M/d/yyyy";
                            // The stored value is used first, then the default, and otherwise the
                            // text is cleared.
                            if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
                            {
                                DtPropValue.Text = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim();
                            }
                            else if (((DataRowView)GrdRow.DataItem)["DEFAULTVALUE"].ToString().Trim() != "")
                            {
                                DtPropValue.Text = ((DataRowView)GrdRow.DataItem)["DEFAULTVALUE"].ToString();
                            }
                            else
                            {
                                DtPropValue.Text = "";
                            }

                            if (DtPropValue.JSProperties.ContainsKey("cp_values"))
                            {
                                DtPropValue.JSProperties.Remove("cp_values");
                            }
                            DtPropValue.JSProperties.Add("cp_values", keys.ToString());

                            DtPropValue.Visible = true;
                            // Same lock rule as above, applied to the date picker.
                            if (((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["DYNAMIC_TAGS"].ToString() != "" && ((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["LOCKED"].ToString() == "True" && !Common.IsAdmin(clsAppSetting.ApplicationSetting.UserID))
                            {
                                DtPropValue.Enabled = false;
                            }
                        }
                    }
                }

                #endregion

                #region Numeric
                //NUMERIC FIELDS
                if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "NUMERIC")
                {
                    // An empty MASKID means a plain spin editor. Any other value switches to a
                    // masked text box whose mask is built from the SAMPLE column. The ToUpper call
                    // does not change the emptiness test.
                    if (((DataRowView)GrdRow.DataItem)["MASKID"].ToString().ToUpper(cl) == "")
                    {
                        ASPxSpinEdit SpnPropValue = (ASPxSpinEdit)GrdRow.Cells[1].FindControl("SpnPropValue");
                        {
                            if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
                            {
                                // The spin editor takes the stored value as text when it is
                                // non-blank, and otherwise the untrimmed default.
                                SpnPropValue.Text = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim();
                            }
                            else
                            {
                                SpnPropValue.Text = ((DataRowView)GrdRow.DataItem)["DEFAULTVALUE"].ToString();
                            }

                            if (SpnPropValue.JSProperties.ContainsKey("cp_values"))
                            {
                                SpnPropValue.JSProperties.Remove("cp_values");
                            }
                            SpnPropValue.JSProperties.Add("cp_values", keys.ToString());

                            SpnPropValue.Visible = true;
                            // Same lock rule as above, applied to the spin editor.
                            if (((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["DYNAMIC_TAGS"].ToString() != "" && ((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["LOCKED"].ToString() == "True" && !Common.IsAdmin(clsAppSetting.ApplicationSetting.UserID))
                            {
                                SpnPropValue.Enabled = false;
                            }

                        }
                    }
                    else
                    {
                        // Masked path: the value is set first, then cp_values, then the mask
                        // derived from SAMPLE, then the lock rule.
                        ASPxTextBox txtMask_PropVal = (ASPxTextBox)GrdRow.Cells[1].FindControl("txtMask_PropVal");
                        {

                            if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
                            {
                                txtMask_PropVal.Value = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim();
                            }
                            else
                            {
                                txtMask_PropVal.Value = ((DataRowView)GrdRow.DataItem)["DEFAULTVALUE"].ToString();
                            }
                            // An empty string becomes null so the masked editor starts with no
                            // value. The cast is sound because Value was just assigned a string.
                            if ((string)txtMask_PropVal.Value == "")
                            {
                                txtMask_PropVal.Value = null;
                            }

                            if (txtMask_PropVal.JSProperties.ContainsKey("cp_values"))
                            {
                                txtMask_PropVal.JSProperties.Remove("cp_values");
                            }
                            txtMask_PropVal.JSProperties.Add("cp_values", keys.ToString());

                            string mask = "";
                            // SAMPLE's first letter picks the mask: F for a fixed digit pattern, C
                            // for a currency range and P for a percent range. Any other sample
                            // leaves the box unmasked.
                            if (((DataRowView)GrdRow.DataItem)["SAMPLE"].ToString().StartsWith("F"))
                            {
                                // F format is "F<integer digits>,D<decimal digits>". Example
                                // "F3,D2": the integer part gives "000", a dot is added, and two
                                // decimals give "000.00". With "F0,D2" no integer zeros are
                                // written, so the empty mask becomes "0." and the result is
                                // "0.00". Zero or negative counts add nothing, and non-numeric
                                // text makes Convert.ToInt16 throw into the catch.
                                string[] masksplit = ((DataRowView)GrdRow.DataItem)["SAMPLE"].ToString().Split(',');
                                if (masksplit.Length == 2)
                                {
                                    string strint = masksplit[0].Replace("F", "");
                                    int nint = 0;
                                    if (Convert.ToInt16(strint) > 0)
                                    {
                                        nint = Convert.ToInt16(strint);
                                    }
                                    for (int i = 0; i <= nint - 1; i++)
                                    {
                                        mask += "0";
                                    }
                                    if (mask == "")
                                    {
                                        mask = "0.";
                                    }
                                    else
                                    {
                                        mask += ".";
                                    }


                                    string strdeci = masksplit[1].Replace("D", "");
                                    int ndeci = 0;
                                    if (Convert.ToInt16(strdeci) > 0)
                                    {
                                        ndeci = Convert.ToInt16(strdeci);
                                    }
                                    for (int i = 0; i <= ndeci - 1; i++)
                                    {
                                        mask += "0";
                                    }
                                }
                                // A SAMPLE that does not split into exactly two parts leaves the
                                // mask empty, so no mask is applied. Only this format sets an
                                // underscore prompt and hints.
                                if (mask != "")
                                {
                                    txtMask_PropVal.MaskSettings.Mask = mask;
                                    txtMask_PropVal.MaskSettings.PromptChar = '_';
                                    txtMask_PropVal.MaskSettings.ShowHints = true;
                                    txtMask_PropVal.MaskSettings.IncludeLiterals = MaskIncludeLiteralsMode.DecimalSymbol;
                                    txtMask_PropVal.MaskSettings.ErrorText = "Invalid value";
                                }
                            }
                            else if (((DataRowView)GrdRow.DataItem)["SAMPLE"].ToString().StartsWith("C"))
                            {
                                // C format is "C<decimals>#<currency text>#M<integer digits>".
                                // Example "C2#$#M5": the currency text is "$", five nines give the
                                // integer range <0..99999>, and two decimals give <00..99>, so the
                                // mask becomes "$<0..99999>.<00..99>". With C0 the decimal range
                                // is left out, giving "$<0..99999>".
                                string[] masksplit = ((DataRowView)GrdRow.DataItem)["SAMPLE"].ToString().Split('#');
                                if (masksplit.Length == 3)
                                {
                                    string Currency = masksplit[1];

                                    string strint = masksplit[2].Replace("M", "");
                                    // new String('9', n) throws for a negative count, and that
                                    // exception ends the row setup through the catch.
                                    string strintval = new String('9', Convert.ToInt16(strint));
                                    string strdeci = masksplit[0].Replace("C", "");
                                    if (strdeci == "0")
                                    {
                                        mask = Currency + "<0.." + strintval + ">";
                                    }
                                    else
                                    {
                                        string strdecival = new String('9', Convert.ToInt16(strdeci));
                                        string strdecival2 = new String('0', Convert.ToInt16(strdeci));

                                        mask = Currency + "<0.." + strintval + ">.<" + strdecival2 + ".." + strdecival + ">";
                                    }
                                }


                                // If the sample does not split into exactly three parts, the mask
                                // stays empty and the box stays unmasked.
                                if (mask != "")
                                {


                                    txtMask_PropVal.MaskSettings.Mask = mask;
                                    txtMask_PropVal.MaskSettings.IncludeLiterals = MaskIncludeLiteralsMode.DecimalSymbol;
                                    txtMask_PropVal.MaskSettings.ErrorText = "Invalid value";

                                }
                            }
                            else if (((DataRowView)GrdRow.DataItem)["SAMPLE"].ToString().StartsWith("P"))
                            {
                                // P format is "P<decimals>#M<integer digits>". Example "P1#M3":
                                // the integer range is <0..999> and the decimal range is <0..9>,
                                // giving "<0..999>.<0..9>%".
                                string[] masksplit = ((DataRowView)GrdRow.DataItem)["SAMPLE"].ToString().Split('#');
                                if (masksplit.Length == 2)
                                {
                                    string strint = masksplit[1].Replace("M", "");
                                    string strintval = new String('9', Convert.ToInt16(strint));

                                    string strdeci = masksplit[0].Replace("P", "");
                                    string strdecival = new String('9', Convert.ToInt16(strdeci));
                                    string strdecival2 = new String('0', Convert.ToInt16(strdeci));
                                    mask = "<0.." + strintval + ">.<" + strdecival2 + ".." + strdecival + ">%";

                                }
                                if (mask != "")
                                {
                                    txtMask_PropVal.MaskSettings.Mask = mask;
                                    txtMask_PropVal.MaskSettings.IncludeLiterals = MaskIncludeLiteralsMode.DecimalSymbol;
                                    txtMask_PropVal.MaskSettings.ErrorText = "Invalid value";
                                }
                            }
                            txtMask_PropVal.Visible = true;
                            // Same lock rule as above, applied to the masked box.
                            if (((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["DYNAMIC_TAGS"].ToString() != "" && ((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["LOCKED"].ToString() == "True" && !Common.IsAdmin(clsAppSetting.ApplicationSetting.UserID))
                            {
                                txtMask_PropVal.Enabled = false;
                            }
                        }
                    }


                    // In search mode the date-criteria controls are hidden for numeric rows too.
                    if (CalledFrom == eCalledFrom.ProfileSearch)
                    {


                        ASPxComboBox cmbPPDateCriteria = (ASPxComboBox)GrdRow.Cells[1].FindControl("cmbPPDateCriteria");
                        if (cmbPPDateCriteria != null)
                        {
                            cmbPPDateCriteria.Visible = false;
                        }
                        ASPxDateEdit DtPPDatePropValue = (ASPxDateEdit)GrdRow.Cells[1].FindControl("DtPPDatePropValue");
                        if (DtPPDatePropValue != null)
                        {
                            DtPPDatePropValue.Visible = false;
                        }
                        ASPxComboBox CmbPPDatePropValue = (ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPPDatePropValue");
                        if (CmbPPDatePropValue != null)
                        {
                            CmbPPDatePropValue.Visible = false;
                        }

                        ASPxSpinEdit spnPPDatePropVal = (ASPxSpinEdit)GrdRow.Cells[1].FindControl("spnPPDatePropVal");
                        if (spnPPDatePropVal != null)
                        {
                            spnPPDatePropVal.Visible = false;
                        }
                        ASPxLabel lblDatePropVal = (ASPxLabel)GrdRow.Cells[1].FindControl("lblDatePropVal");
                        if (lblDatePropVal != null)
                        {
                            lblDatePropVal.Visible = false;
                        }
                    }
                }

                #endregion


                // STATIC properties choose from the rows of PropertyValues that belong to this
                // property, plus one extra first entry.
                if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "STATIC")//STATIC FIELDS
                {


                    ASPxComboBox CmbPropValue = (ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPropValue");
                    {
                        CmbPropValue.TextField = "PROPERTYVALUE";
                        CmbPropValue.ValueField = "PID";

                        // Picks this property's choices out of PropertyValues. Field<String>
                        // requires PROPERTYID to be a string column there.
                        var query = from myRow in PropertyValues.AsEnumerable()
                                    where myRow.Field<String>("PROPERTYID") == PropertyID
                                    select myRow;
                        // The empty case builds its own table because CopyToDataTable throws on a
                        // sequence with no rows. Count() runs the filter once here, and
                        // CopyToDataTable runs it again.
                        if (query.Count() == 0)
                        {
                            DataTable DtValue = new DataTable();
                            DtValue.Columns.Add("PID", Type.GetType("System.Int32"));
                            DtValue.Columns.Add("PROPERTYID", Type.GetType("System.String"));
                            DtValue.Columns.Add("PROPERTYVALUE", Type.GetType("System.String"));
                            // Outside search mode the first entry is the localized add-new text
                            // with PID -11111. In search mode it is a blank entry with PID -9999,
                            // so the property can be left out. The string PIDs are converted to
                            // the Int32 column type on assignment.
                            if (CalledFrom != eCalledFrom.ProfileSearch)
                            {
                                DataRow drr = DtValue.NewRow();
                                drr["PROPERTYVALUE"] = Resources.Resource.strAddNew;
                                drr["PROPERTYID"] = PropertyID;
                                drr["PID"] = "-11111";
                                DtValue.Rows.InsertAt(drr, 0);
                            }
                            else
                            {
                                DataRow dr = DtValue.NewRow();

                                dr["PROPERTYVALUE"] = "";
                                dr["PROPERTYVALUE"] = "";
                                dr["PID"] = "-9999";
                                DtValue.Rows.InsertAt(dr, 0);
                                DtValue.AcceptChanges();
                            }
                            CmbPropValue.DataSource = DtValue;
                            CmbPropValue.DataBind();
                        }
                        else
                        {
                            // The copy has the same columns as PropertyValues, so PID, PROPERTYID
                            // and PROPERTYVALUE must exist there. Disposal happens only after
                            // DataBind has built the combo items from the copy.
                            using ( DataTable dt = query.CopyToDataTable())
                            {
                                if (CalledFrom != eCalledFrom.ProfileSearch)
                                {
                                    DataRow drr = dt.NewRow();
                                    drr["PROPERTYVALUE"] = Resources.Resource.strAddNew;
                                    drr["PROPERTYID"] = PropertyID;
                                    drr["PID"] = "-11111";
                                    dt.Rows.InsertAt(drr, 0);
                                }
                                else
                                {

                                    DataRow dr = dt.NewRow();

                                    dr["PROPERTYVALUE"] = "";
                                    dr["PROPERTYVALUE"] = "";
                                    dr["PID"] = "-9999";
                                    dt.Rows.InsertAt(dr, 0);
                                    dt.AcceptChanges();
                                }
                                CmbPropValue.DataSource = dt;
                                CmbPropValue.DataBind();
                            }
                        }

                        // A non-blank stored value is pushed into the combo; otherwise the
                        // selection is left as binding made it.
                        if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
                        {
                            CmbPropValue.Value = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim();
                        }
                        CmbPropValue.Visible = true;

                        // The client name combines RowIndex with PropertyID, and cpPROPID passes
                        // the property ID to client script, so each row's combo can be told apart
                        // on the page.
                        CmbPropValue.ClientInstanceName = "CmbPropValue_" + GrdRow.RowIndex.ToString() + "_" + PropertyID;
                        CmbPropValue.DropDownStyle = DropDownStyle.DropDown;
                        CmbPropValue.JSProperties["cpPROPID"] = PropertyID;
                    }
                    // In search mode the date-criteria controls are hidden for static rows as
                    // well.
                    if (CalledFrom == eCalledFrom.ProfileSearch)
                    {


                        ASPxComboBox cmbPPDateCriteria = (ASPxComboBox)GrdRow.Cells[1].FindControl("cmbPPDateCriteria");
                        if (cmbPPDateCriteria != null)
                        {
                            cmbPPDateCriteria.Visible = false;
                        }
                        ASPxDateEdit DtPPDatePropValue = (ASPxDateEdit)GrdRow.Cells[1].FindControl("DtPPDatePropValue");
                        if (DtPPDatePropValue != null)
                        {
                            DtPPDatePropValue.Visible = false;
                        }
                        ASPxComboBox CmbPPDatePropValue = (ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPPDatePropValue");
                        if (CmbPPDatePropValue != null)
                        {
                            CmbPPDatePropValue.Visible = false;
                        }

                        ASPxSpinEdit spnPPDatePropVal = (ASPxSpinEdit)GrdRow.Cells[1].FindControl("spnPPDatePropVal");
                        if (spnPPDatePropVal != null)
                        {
                            spnPPDatePropVal.Visible = false;
                        }
                        ASPxLabel lblDatePropVal = (ASPxLabel)GrdRow.Cells[1].FindControl("lblDatePropVal");
                        if (lblDatePropVal != null)
                        {
                            lblDatePropVal.Visible = false;
                        }
                    }
                }



                // EXTERNAL properties list values supplied by getExternalProps for this property.
                if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "EXTERNAL")
                {
                    ASPxComboBox cmbPropValue = (ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPropValue");
                    {


                        // getExternalProps must return a set containing a table named after
                        // PropertyID. Its first column supplies both the displayed text and the
                        // value, so the stored PROPERTYVALUE is matched directly against that
                        // text.
                        using (DataSet extds =  getExternalProps(PropertyID))
                        {
                            cmbPropValue.TextField = extds.Tables[PropertyID].Columns[0].ToString();
                            cmbPropValue.ValueField = extds.Tables[PropertyID].Columns[0].ToString();
                            cmbPropValue.DataSource = extds.Tables[PropertyID];
                            cmbPropValue.DataBind();
                        }
                    
                        if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
                        {
                            cmbPropValue.Value = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim();
                        }

                        // Unlike the other editors, the EXTERNAL and USERGROUP combos get no
                        // cp_values and no lock check.
                        cmbPropValue.Visible = true;
                        cmbPropValue.DropDownStyle = DropDownStyle.DropDown;
                    }
                    // In search mode the date-criteria controls are hidden for external rows.
                    if (CalledFrom == eCalledFrom.ProfileSearch)
                    {
                        ASPxComboBox cmbPPDateCriteria = (ASPxComboBox)GrdRow.Cells[1].FindControl("cmbPPDateCriteria");
                        if (cmbPPDateCriteria != null)
                        {
                            cmbPPDateCriteria.Visible = false;
                        }
                        ASPxDateEdit DtPPDatePropValue = (ASPxDateEdit)GrdRow.Cells[1].FindControl("DtPPDatePropValue");
                        if (DtPPDatePropValue != null)
                        {
                            DtPPDatePropValue.Visible = false;
                        }
                        ASPxComboBox CmbPPDatePropValue = (ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPPDatePropValue");
                        if (CmbPPDatePropValue != null)
                        {
                            CmbPPDatePropValue.Visible = false;
                        }

                        ASPxSpinEdit spnPPDatePropVal = (ASPxSpinEdit)GrdRow.Cells[1].FindControl("spnPPDatePropVal");
                        if (spnPPDatePropVal != null)
                        {
                            spnPPDatePropVal.Visible = false;
                        }
                        ASPxLabel lblDatePropVal = (ASPxLabel)GrdRow.Cells[1].FindControl("lblDatePropVal");
                        if (lblDatePropVal != null)
                        {
                            lblDatePropVal.Visible = false;
                        }
                    }


                }

                // USERGROUP properties list groups whose source is chosen by the row's
                // DYNAMIC_TAGS text.
                if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "USERGROUP")
                {
                    ASPxComboBox cmbPropValue = (ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPropValue");
                    {
                        // Column 0 is displayed and column 1 is the value, and the lookups below
                        // also require columns named NAME and ID.
                        using (DataTable dt = getUserGroupProps(((DataRowView)GrdRow.DataItem)["DYNAMIC_TAGS"].ToString()))
                        {
                            // In search mode a blank first entry, with empty text in the first two
                            // columns, lets no group be chosen.
                            if (CalledFrom == eCalledFrom.ProfileSearch)
                            {
                                DataRow dr = dt.NewRow();

                                dr[0] = "";
                                dr[1] = "";


                                dt.Rows.InsertAt(dr, 0);
                                dt.AcceptChanges();
                            }
                            cmbPropValue.TextField = dt.Columns[0].ToString();
                            cmbPropValue.ValueField = dt.Columns[1].ToString();
                            cmbPropValue.DataSource = dt;
                            cmbPropValue.DataBind();

                            if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
                            {
                                // PROPERTYVALUE holds the group's name, so it is looked up by NAME
                                // to find the ID the combo uses as its value. Doubling single
                                // quotes keeps the filter expression valid: A'B becomes
                                // NAME='A''B'. When nothing matches, no value is set.
                                DataRow[] dr = dt.Select("NAME='" + ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'");
                                if (dr.Count() > 0)
                                {
                                    cmbPropValue.Value = dr[0]["ID"].ToString().Trim();
                                }
                            }
                            else if (((DataRowView)GrdRow.DataItem)["DEFAULTVALUE"].ToString().Trim() != "")
                            {
                                // Same lookup for the default, used only when no value is stored.
                                DataRow[] dr = dt.Select("NAME='" + ((DataRowView)GrdRow.DataItem)["DEFAULTVALUE"].ToString().Trim().Replace("'", "''") + "'");
                                if (dr.Count() > 0)
                                {
                                    cmbPropValue.Value = dr[0]["ID"].ToString().Trim();
                                }
                            }
                        }

                        cmbPropValue.Visible = true;
                        cmbPropValue.DropDownStyle = DropDownStyle.DropDown;
                    }
                    // In search mode the date-criteria controls are hidden for user-group rows.
                    if (CalledFrom == eCalledFrom.ProfileSearch)
                    {
                        ASPxComboBox cmbPPDateCriteria = (ASPxComboBox)GrdRow.Cells[1].FindControl("cmbPPDateCriteria");
                        if (cmbPPDateCriteria != null)
                        {
                            cmbPPDateCriteria.Visible = false;
                        }
                        ASPxDateEdit DtPPDatePropValue = (ASPxDateEdit)GrdRow.Cells[1].FindControl("DtPPDatePropValue");
                        if (DtPPDatePropValue != null)
                        {
                            DtPPDatePropValue.Visible = false;
                        }
                        ASPxComboBox CmbPPDatePropValue = (ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPPDatePropValue");
                        if (CmbPPDatePropValue != null)
                        {
                            CmbPPDatePropValue.Visible = false;
                        }

                        ASPxSpinEdit spnPPDatePropVal = (ASPxSpinEdit)GrdRow.Cells[1].FindControl("spnPPDatePropVal");
                        if (spnPPDatePropVal != null)
                        {
                            spnPPDatePropVal.Visible = false;
                        }
                        ASPxLabel lblDatePropVal = (ASPxLabel)GrdRow.Cells[1].FindControl("lblDatePropVal");
                        if (lblDatePropVal != null)
                        {
                            lblDatePropVal.Visible = false;
                        }
                    }
                }
            }
            catch (Exception ex) { Common.Error_Display(ex); }
        }

        #endregion CreateProfilePropertyGridRow

    }
}
