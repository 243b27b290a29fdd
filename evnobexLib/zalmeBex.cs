/*
 * Runs a small subset of XPath against the document loaded in a WinForms WebBrowser and gathers
 * values from the matched elements into a DataTable. CheckXPathExpression checks an expression and
 * sorts its first step into one of three kinds: an id lookup, a tag search over the whole
 * document, or a step below the html element. htmlXPathSelect uses that kind to find the starting
 * elements, then hands the remaining steps to the recursive htmlXPath, which walks direct children
 * one step at a time. Callers register expressions and attribute names with AddDefine, then
 * ApplyXPath runs them in registration order into side-by-side columns. Separate helpers search a
 * subtree by attribute value.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace evnobex {

    public class zalmeBex {

        /// <summary>
        /// Each selection reads m_Webbrowser.Document at the time of the call, so results reflect
        /// whatever page is loaded then.
        /// </summary>
        private WebBrowser m_Webbrowser;
        private DataTable m_tableHeaders;
        /// <summary>
        /// Filled by AddDefine; the order of entries fixes the column order in ApplyXPath.
        /// </summary>
        private List<GetValuesExpressions> m_lstGetValuesExpressions;


        public zalmeBex(WebBrowser wb) {
            m_Webbrowser = wb;
            m_lstGetValuesExpressions = new List<GetValuesExpressions>();
        }

        /// <summary>
        /// Keeps only the first match of htmlXPathSelect, in walk order, as Value. No match gives a
        /// null Value with the success code unchanged, and a failed check is passed back through
        /// CopyFrom.
        /// </summary>
        public evnobexReturns htmlXPathSelectSingle(string sXPath) {

            //----------------
            //xpathで指定したhtml要素を特定
            //----------------
            evnobexReturns retObj = new evnobexReturns();

            //総称をチェック
            evnobexReturns retObjCheckXPathExpression = htmlXPathSelect(sXPath);
            if (retObjCheckXPathExpression.Code != 0) {
                retObj.CopyFrom(retObjCheckXPathExpression);
                return retObj;
            }

            List<HtmlElement> lstElementsByXpath = (List<HtmlElement>)retObjCheckXPathExpression.Value;
            if (lstElementsByXpath.Count == 0) {
                retObj.Value = null;
            } else {
                retObj.Value = lstElementsByXpath[0];
            }

            return retObj;

        }

        /// <summary>
        /// Puts a List&lt;HtmlElement&gt; in Value. A valid expression that matches nothing still
        /// returns an empty list, while a syntax error returns CheckXPathExpression's own result
        /// instead.
        /// </summary>
        public evnobexReturns htmlXPathSelect(string sXPath) {


            //----------------
            //xpathで指定したhtml要素を特定
            //----------------
            evnobexReturns retObj = new evnobexReturns();


            //--XPath指定方法総称名
            List<HtmlElement> lstElementsFromXPath = new List<HtmlElement>();
            // The list is attached before searching, so every later return of retObj hands back
            // this same list, possibly empty.
            retObj.Value = lstElementsFromXPath;
            string sInterpretationXPath = "NG";
            string sElmName = "";
            int nInd;
            int nInd2;
            string sXpath_Child = "";


            //--Xpath文法確認
            evnobexReturns retObjCheckXPathExpression = CheckXPathExpression(sXPath);
            if (retObjCheckXPathExpression.Code != 0) {
                return retObjCheckXPathExpression;
            }

            //Xpath解釈
            sInterpretationXPath = Conversions.ToString(retObjCheckXPathExpression.Values[0]);
            // Values[0] holds the kind of the first step and Values[1] the path after that step,
            // as laid out by CheckXPathExpression.
            sXpath_Child = Conversions.ToString(retObjCheckXPathExpression.Values[1]);

            switch (sInterpretationXPath) {
                case "AnyID": {

                    //--ID名を収集
                    nInd = sXPath.IndexOf("'");
                    // Takes the text between the first two single quotes, so
                    // //div[@id='main']/table yields main. The tag before the bracket is never
                    // compared; only the id picks the element.
                    nInd2 = sXPath.IndexOf("'", nInd + 1);
                    sElmName = sXPath.Substring(nInd + 1, nInd2 - nInd - 1);
                    HtmlElement htmlElm = m_Webbrowser.Document.GetElementById(sElmName);
                    // An unknown id yields the empty list, not an error.
                    if (htmlElm == null) {
                        return retObj;
                    }
                    htmlXPath(htmlElm, sXpath_Child, lstElementsFromXPath);
                    break;
                }

                case "AnyTag": {

                    //--タグ指定

                    //--Xpath内の最初の要素を収集
                    string[] asario = sXPath.Split('/');
                    // A // expression splits as empty, empty, tag and so on, so for //table/tr,
                    // asario[2] is table. GetElementsByTagName searches the whole document, so
                    // nested tables each start their own walk.
                    HtmlElementCollection htmlElmCollection = m_Webbrowser.Document.GetElementsByTagName(asario[2]);
                    foreach (HtmlElement htmlElm in htmlElmCollection) {
                        htmlXPath(htmlElm, sXpath_Child, lstElementsFromXPath);
                    }
                    break;
                }

                case "Root": {

                    //--ルート要素から

                    //--Xpath内の最初の要素を収集
                    string[] asario = sXPath.Split('/');

                    // For /body[1]/div, asario[1] is body[1]. This step is matched among the
                    // direct children of the first html element, not against html itself.
                    sXPath = asario[1];
                    cXPathElement ent = SolveXPathElm(sXPath);

                    string sSelectType = "Multi";
                    if (Regex.IsMatch(sXPath, "^.+\\[\\d+\\]$")) {
                        sSelectType = "Single";
                    }

                    List<HtmlElement> htmlElmCollection = GetElementsByTagNameChildrenOnly(m_Webbrowser.Document.GetElementsByTagName("html")[0], ent.m_sTagName);

                    switch (sSelectType) {
                        case "Single":

                            // Positions are 1-based in the expression and 0-based here. A position
                            // past the end, or [0], which becomes -1, selects nothing.
                            if (ent.m_nIndex < 0 || ent.m_nIndex > htmlElmCollection.Count - 1) {
                                break;
                            }
                            htmlXPath(htmlElmCollection[ent.m_nIndex], sXpath_Child, lstElementsFromXPath);
                            break;

                        case "Multi":

                            foreach (HtmlElement htmlElm in htmlElmCollection) {
                                htmlXPath(htmlElm, sXpath_Child, lstElementsFromXPath);
                            }
                            break;

                    }
                    break;
                }

                default:
                    //--不正
                    break;

            }


            return retObj;
        }

        /// <summary>
        /// On success adds two Values: the kind of the first step (AnyID, AnyTag or Root), then the
        /// path after it, which is empty for a single step. Each error sets Code to -1 and adds a
        /// message.
        /// </summary>
        public evnobexReturns CheckXPathExpression(string sXPath) {

            evnobexReturns retObj = new evnobexReturns();
            string sXPath_Child = "";
            string sXPath_Steps;
            // For example, "/" fails here and "//" fails the trailing-slash check below.
            if (sXPath.Length < 2) {
                retObj.Code = -1;
                retObj.AddErrorMessage("文法エラー。");
                return retObj;
            }

            if (sXPath.Substring(sXPath.Length - 1) == "/") {
                retObj.Code = -1;
                retObj.AddErrorMessage("文法エラー。最後尾が/になっています。");
                return retObj;
            }

            string sInterpretationXPath;
            string sElmName;
            int nInd;

            if (sXPath.Substring(0, 1) == "/") {
                //--タグ指定

                if (sXPath.Substring(1, 1) == "/") {
                    //--小要素以下で評価

                    //--選択開始要素を決定
                    if (sXPath.Length < 3) {
                        retObj.Code = -1;
                        retObj.AddErrorMessage("文法エラー");
                        return retObj;
                    }


                    //---ID指定XPathか判別
                    sElmName = sXPath;
                    sXPath_Child = "";
                    // Finds the slash that ends the first step. A slash right after the leading //
                    // (as in ///x) would mean an empty step, so it is rejected.
                    nInd = sXPath.IndexOf("/", 2);
                    if (nInd == 2) {
                        //"//"になってしまた
                        retObj.Code = -1;
                        retObj.AddErrorMessage("文法エラー");
                        return retObj;
                    }
                    if (nInd > -1) {
                        sElmName = sXPath.Substring(2, nInd - 2);
                        sXPath_Child = sXPath.Substring(nInd + 1);
                    }

                    // After //, the only bracketed first step allowed is tag[@id='value']; a
                    // positional form such as //tr[2] is rejected.
                    if ((sElmName.IndexOf("[") > -1) || (sElmName.IndexOf("]") > -1)) {
                        //1つ以上の要素が[]を持っていたら、web上のelementタグ一致以外の考慮が必要
                        //ID値の特定した要素指定だけはサポート。色々考えるのが面倒なので、//タグ[@id='id値']のみをにしておく
                        ////(element名)[@id='(id値）']
                        if (!Regex.IsMatch(sElmName, ".+\\[@id='.+'\\]$")) {
                            retObj.Code = -1;
                            retObj.AddErrorMessage("文法エラー。//タグ[@id='id値']になっていません。");
                            return retObj;
                        }

                        sInterpretationXPath = "AnyID";
                    } else {

                        sInterpretationXPath = "AnyTag";
                    }
                    retObj.AddValue(sInterpretationXPath);
                    retObj.AddValue(sXPath_Child);
                    // The first step was checked above, so only the steps after it go through the
                    // loop below.
                    sXPath_Steps = sXPath_Child;

                } else {

                    retObj.AddValue("Root");
                    sXPath_Child = "";
                    nInd = sXPath.IndexOf("/", 1);
                    if (nInd > -1) {
                        sXPath_Child = sXPath.Substring(nInd + 1);
                    }
                    retObj.AddValue(sXPath_Child);
                    // The root step is checked below with the steps after it.
                    sXPath_Steps = sXPath.Substring(1);

                }

            } else {
                retObj.Code = -1;
                retObj.AddErrorMessage("文法エラー。");
                return retObj;
            }


            //------------------------------


            string[] Xpath_Elements = sXPath_Steps.Split('/');
            // Every step checked here must be either a bare tag or a tag ending in [digits], such
            // as "tr" or "tr[2]". Brackets anywhere else are a syntax error.
            foreach (string sXpath_Elm in Xpath_Elements) {


                //---xpath要素が以下のような形式であることをチェック
                //タグ[^カウント^]
                if (!Regex.IsMatch(sXpath_Elm, "^[^\\[\\]]+\\[\\d+\\]$")) {
                    // A step such as [2], which has no tag before the bracket, also fails the
                    // pattern and lands here.
                    if ((sXpath_Elm.IndexOf("[") > -1) || (sXpath_Elm.IndexOf("]") > -1)) {
                        //[]が途中に埋まっている時、想定外
                        retObj.Code = -1;
                        retObj.AddErrorMessage("文法エラー。中間要素はタグ名[数字]あるいはタグ名のみである必要があります。");
                        return retObj;
                    }
                }

            }


            return retObj;
        }

        /// <summary>
        /// Consumes the first step of sXPath below htmlElmParent and recurses with the rest. Once
        /// no steps remain, the element reached is appended, so results come out depth-first in
        /// child order.
        /// </summary>
        private void htmlXPath(HtmlElement htmlElmParent, string sXPath, List<HtmlElement> lstXPathResult) {

            //--XPathに沿ったhtmlElmをサーチ

            //--終了条件
            if (sXPath.Length == 0) {
                lstXPathResult.Add(htmlElmParent);
                return;
            }

            string[] Xpath_Elements = sXPath.Split('/');
            string sXpath_Elm = Xpath_Elements[0];
            HtmlElement OnehtmlElmParent = htmlElmParent;
            // A step ending in [digits] picks one child by position; any other step follows every
            // child with that tag.
            string sSelectType;

            //--elm選択
            if (Regex.IsMatch(sXpath_Elm, ".+\\[\\d+\\]$")) {
                sSelectType = "Single";
            } else {
                sSelectType = "Multi";
            }

            //--結果探索用xpath作成
            int i;
            string sXpath_children = "";
            bool bBetweenFlg = true;

            // Rejoins the remaining steps with slashes, so table/tr[2]/td leaves tr[2]/td for the
            // next call.
            for (i = 1; i <= Xpath_Elements.Length - 1; i++) {
                if (bBetweenFlg) {
                    bBetweenFlg = false;
                    sXpath_children += Xpath_Elements[i];
                } else {
                    sXpath_children += "/" + Xpath_Elements[i];
                }
            }

            //--子供検索
            List<HtmlElement> htmlElementCol;
            switch (sSelectType) {
                case "Single": {
                    //--単体選択

                    cXPathElement ent = SolveXPathElm(sXpath_Elm);

                    htmlElementCol = GetElementsByTagNameChildrenOnly(OnehtmlElmParent, ent.m_sTagName);

                    // A missing position abandons only this branch and adds nothing.
                    if (ent.m_nIndex < 0 || ent.m_nIndex > htmlElementCol.Count - 1) {
                        //--無い要素をカウントで指定されるとエラーになる
                        return;
                    }

                    OnehtmlElmParent = htmlElementCol[ent.m_nIndex];
                    htmlXPath(OnehtmlElmParent, sXpath_children, lstXPathResult);
                    break;
                }

                case "Multi":
                    //--複数選択

                    htmlElementCol = GetElementsByTagNameChildrenOnly(OnehtmlElmParent, sXpath_Elm);

                    foreach (HtmlElement htmlElmChild in htmlElementCol) {
                        htmlXPath(htmlElmChild, sXpath_children, lstXPathResult);
                    }
                    break;


            }



        }

        /// <summary>
        /// Splits a step into a tag and a 0-based index: tr[2] gives tr and 1. A step without
        /// brackets gives index -1. Conversions.ToInteger converts the text between the brackets.
        /// </summary>
        private cXPathElement SolveXPathElm(string sXPathElm) {

            int nIndFrn = sXPathElm.IndexOf("[");
            int nIndFrnB = sXPathElm.IndexOf("]");
            int nNumForXPath;
            nNumForXPath = 0;
            if ((nIndFrn > -1) && (nIndFrnB > -1)) {
                nNumForXPath = Conversions.ToInteger(sXPathElm.Substring(nIndFrn + 1, nIndFrnB - nIndFrn - 1));

            }
            string sWorksTagName;
            sWorksTagName = sXPathElm;
            if (nIndFrn > -1) {
                sWorksTagName = sXPathElm.Substring(0, nIndFrn);
            }


            cXPathElement ent = new cXPathElement();
            ent.m_nIndex = nNumForXPath - 1;
            ent.m_sTagName = sWorksTagName;
            return ent;

        }

        private class cXPathElement {

            public string m_sTagName;
            public int m_nIndex;

        }

        /// <summary>
        /// Depth-first search, starting with htmlElmParent itself, that returns the first element
        /// whose attribute value equals sAttributeValue after Trim, or null when none does.
        /// </summary>
        public HtmlElement GetElementByAttributeSingle(
            HtmlElement htmlElmParent,
            string sAttributeName,
            string sAttributeValue
        ) {


            //--parent配下から、指定属性を持っている要素を収集(第parent

            if (htmlElmParent.GetAttribute(sAttributeName).Trim() == sAttributeValue) {
                return htmlElmParent;
            }

            HtmlElement htmlElmTmpResLast = null;

            foreach (HtmlElement htmlElmTmp in htmlElmParent.Children) {
                htmlElmTmpResLast = GetElementByAttributeSingle(htmlElmTmp, sAttributeName, sAttributeValue);
                if (htmlElmTmpResLast != null) {
                    break;
                }
            }


            return htmlElmTmpResLast;
        }
        /// <summary>
        /// Collects every element in the subtree whose attribute equals sAttributeValue exactly
        /// (without Trim, unlike GetElementByAttributeSingle), htmlElmParent included, parent
        /// before children.
        /// </summary>
        public List<HtmlElement> GetElementsByAttribute(
            HtmlElement htmlElmParent,
            string sAttributeName,
            string sAttributeValue
        ) {

            //--parent配下から、指定属性を持っている要素を収集(第n世代)

            List<HtmlElement> lstHtmlElmX = new List<HtmlElement>();
            this.GetElementsByAttribute2(htmlElmParent, sAttributeName, sAttributeValue, lstHtmlElmX);
            return lstHtmlElmX;

        }


        private void GetElementsByAttribute2(
            HtmlElement htmlElmParent,
            string sAttributeName,
            string sAttributeValue,
            List<HtmlElement> lstHtmlElm
        ) {

            if (htmlElmParent.GetAttribute(sAttributeName) == sAttributeValue) {
                lstHtmlElm.Add(htmlElmParent);
            }

            foreach (HtmlElement htmlElmTmp in htmlElmParent.Children) {
                this.GetElementsByAttribute2(htmlElmTmp, sAttributeName, sAttributeValue, lstHtmlElm);
            }
        }

        /// <summary>
        /// Looks only at direct children, never deeper. TagName is lowered but sTagName is not, so
        /// only a lowercase tag in the expression can match.
        /// </summary>
        private List<HtmlElement> GetElementsByTagNameChildrenOnly(HtmlElement htmlElmParent, string sTagName) {


            List<HtmlElement> lstHtmlElm = new List<HtmlElement>();

            foreach (HtmlElement htmlElmTmp in htmlElmParent.Children) {
                if (htmlElmTmp.TagName.ToLower() == sTagName) {
                    lstHtmlElm.Add(htmlElmTmp);
                }
            }


            return lstHtmlElm;
        }


        /// <summary>
        /// An empty expression or an empty attribute list is ignored without an error. The list is
        /// kept by reference, so changing it later changes what ApplyXPath reads.
        /// </summary>
        public void AddDefine(string sXPathExpression, List<string> lstAttributes) {

            if (sXPathExpression.Length == 0) return;
            if (lstAttributes.Count == 0) return;

            m_lstGetValuesExpressions.Add(new GetValuesExpressions(sXPathExpression, lstAttributes));

        }

        /// <summary>
        /// Puts a table named Data in Value. Each define gets one column per attribute, and the nth
        /// match of a define fills row n of that define's columns.
        /// </summary>
        public evnobexReturns ApplyXPath() {

            evnobexReturns retObj = new evnobexReturns();

            //--table準備
            DataTable tableHeaders = new DataTable("Data");
            retObj.Value = tableHeaders;

            // Column names run on across defines: defines with 2 and 3 attributes give Item1 to
            // Item5, and the second define fills Item3 to Item5.
            int nColNum = 1;
            foreach (GetValuesExpressions ent in this.m_lstGetValuesExpressions) {
                //--対象カラム化
                for (int i = 0; i <= ent.m_lstAttributes.Count - 1; i++) {
                    tableHeaders.Columns.Add("Item" + nColNum.ToString());
                    nColNum += 1;
                }
            }
            int nColCur = 0;
            foreach (GetValuesExpressions ent in this.m_lstGetValuesExpressions) {

                //--エレメント収集
                evnobexReturns retObjHtmlXPathSelect = this.htmlXPathSelect(ent.m_sXPath);
                // A syntax error in any define stops the run and returns that error in place of
                // the table.
                if (retObjHtmlXPathSelect.Code != 0) {
                    return retObjHtmlXPathSelect;
                }
                List<HtmlElement> lstElmList = (List<HtmlElement>)retObjHtmlXPathSelect.Value;

                //--row確保
                int nNewRowCnt = lstElmList.Count - tableHeaders.Rows.Count;
                // Rows grow to the largest match count seen so far and never shrink, so a define
                // with fewer matches leaves the empty string in its lower cells.
                for (int i = 1; i <= nNewRowCnt; i++) {
                    DataRow drNewRow = tableHeaders.NewRow();
                    for (int j = 0; j <= tableHeaders.Columns.Count - 1; j++) {
                        drNewRow[j] = "";
                    }
                    tableHeaders.Rows.Add(drNewRow);
                }

                //--値を蓄積
                string sAttribute = "";
                string sAttributeVal = "";
                int nRow = 0;
                foreach (HtmlElement htmlElm in lstElmList) {
                    for (int i = 0; i <= ent.m_lstAttributes.Count - 1; i++) {
                        sAttribute = ent.m_lstAttributes[i];
                        // The name InnerText reads the element's text rather than an attribute.
                        if (sAttribute == "InnerText") {
                            sAttributeVal = htmlElm.InnerText;
                        } else {
                            sAttributeVal = htmlElm.GetAttribute(sAttribute);
                        }
                        tableHeaders.Rows[nRow][nColCur + i] = sAttributeVal;
                    }
                    nRow += 1;
                }

                nColCur += ent.m_lstAttributes.Count;

            }

            //--行が無い時、空行を1行追加
            if (tableHeaders.Rows.Count == 0) {
                // With no matches at all, the table still gets one row.
                DataRow drNewRow = tableHeaders.NewRow();
                tableHeaders.Rows.Add(drNewRow);
            }

            //--DBNull.Valueを""へ変更
            for (int i = 0; i <= tableHeaders.Rows.Count - 1; i++) {
                // Cells never written, such as those of the single fallback row, hold DBNull and
                // are turned into empty strings.
                for (int j = 0; j <= tableHeaders.Columns.Count - 1; j++) {
                    if (tableHeaders.Rows[i][j] == DBNull.Value) {
                        tableHeaders.Rows[i][j] = "";
                    }
                }
            }


            return retObj;

        }


        /// <summary>
        /// One AddDefine entry: an expression and the attribute names read from each element it
        /// matches.
        /// </summary>
        private class GetValuesExpressions {

            public GetValuesExpressions(string _sXPath, List<string> _lstAttributes) {
                m_sXPath = _sXPath;
                m_lstAttributes = _lstAttributes;
            }

            public string m_sXPath;

            public List<string> m_lstAttributes;

        }


    }
}
