/*
 * Shows a dialog listing each earthwork found in the active drawing and deletes the entities of
 * those the user leaves checked. GetAllEarthWorkName scans model space for entities on the grid
 * line layer whose XData carries the tag SetXData writes, and collects the distinct names that
 * follow the XDataOutName1 prefix. Both constructors set m_oSetting before filling the list,
 * because the scan reads its layer and XData names. Each name is split at its first @ into two
 * columns and rebuilt the same way on OK, where deletion goes through a form instance the dialog
 * creates for itself.
 */
using System;
using System.Windows.Forms;
using Autodesk.AutoCAD;
using Autodesk.AutoCAD.Interop;
using AeccEarthWorkPlan.Properties;
using Autodesk.AutoCAD.Interop.Common;

namespace AeccEarthWorkPlan
{
    public partial class RemoveDialog : Form
    {
        /// <summary>
        /// Holds the distinct earthwork names found by the scan. m_nNameCount is the index of the
        /// last name, or -1 when none were found.
        /// </summary>
        private string[] m_sNameArray;
        private int m_nNameCount;
        private string[] m_sCaptionArr;
        private EO_Setting m_oSetting;
        /// <summary>
        /// The document active when the dialog is built; the scan uses it even if another drawing
        /// becomes active later.
        /// </summary>
        private AcadDocument ThisDrawing = EWPApplication.AcadXApplication.ActiveDocument;
        private EarthWorkConstructionPlanUI DrawMain_Instance = new EarthWorkConstructionPlanUI(0);

        public RemoveDialog(EO_Setting setting)
		{
            InitializeComponent();
            m_oSetting = setting;
            UserForm_Initialize();
		}

        public RemoveDialog()
        {
            InitializeComponent();
            m_oSetting = Utilities.EarthWorkSetting;
            UserForm_Initialize();
        }

        /// <summary>
        /// Columns and rows are added only when the scan found at least one name. Each row's own
        /// text stays empty, so the first column shows only the check box. Every row starts
        /// checked, so pressing OK straight away takes the delete-all path.
        /// </summary>
        private void UserForm_Initialize()
        {
            this.GetAllEarthWorkName();
            const int nIncludeIndex = 0;
            const int nGrdNameIndex = 1;
            const int nDgnNameIndex = 2;
            int i;
            if ((m_nNameCount >= 0)) 
            {
                GetCaptions();

                EarthListView.Columns.Add(m_sCaptionArr[nIncludeIndex], 40, HorizontalAlignment.Left);
                EarthListView.Columns.Add(m_sCaptionArr[nGrdNameIndex], 112, HorizontalAlignment.Left);
                EarthListView.Columns.Add(m_sCaptionArr[nDgnNameIndex], 112, HorizontalAlignment.Left);
                for (i = 0; (i <= m_nNameCount); i++) 
                {
                    string sGrdName = "";
                    string sDgnName = "";
                    string sTemp = m_sNameArray[i];
                    // InStr gives the 1-based position of the first @, so Substring(0, nTemp-1) is
                    // the text before it and Substring(nTemp) the text after it. Example: "G1@D1"
                    // gives position 3, then "G1" and "D1". A name with no @ shows two empty
                    // columns.
                    int nTemp = Microsoft.VisualBasic.Strings.InStr(sTemp, "@", Microsoft.VisualBasic.CompareMethod.Binary);
                    if (nTemp > 0)
                    {
                        sGrdName = sTemp.Substring(0, nTemp - 1);
						sDgnName = sTemp.Substring(nTemp + 1 - 1);
                    }
                    ListViewItem itmX = new ListViewItem();
				    itmX.SubItems.Add(sGrdName);
				    itmX.SubItems.Add(sDgnName);
				    itmX.Checked = true;
				    EarthListView.Items.Add(itmX);
                }
                EarthListView.LabelEdit = true;
            }
        }

        /// <summary>
        /// Returns the index of the last name, not the count. The second XData value must start
        /// with XDataOutName1 with case taken into account, unlike IsThisEntity with bAll. The name
        /// is the text after that prefix. A linear search skips duplicates, so several grid lines
        /// of one earthwork add its name once.
        /// </summary>
        public int GetAllEarthWorkName()
        {
            int i;
            int j;
            int nCount;
            AcadEntity oEntity;
            string sOutName0 = m_oSetting.XDataOutName0;
            string sOutName1 = m_oSetting.XDataOutName1;
            object _varDataValue = null;
            object _varDataType = null;
            string sEarthName;

            m_nNameCount = -1;
            nCount = this.ThisDrawing.ModelSpace.Count;
            for (j = 0; (j <= nCount - 1); j++)
            {
                oEntity = ThisDrawing.ModelSpace.Item(j) as AcadEntity;
				if ((object)oEntity != null)
				{
                    if (oEntity.Layer == m_oSetting.GridLineLayerName)
                    {
                        // A plan's grid line carries at least two XData values, in the order SetXData
                        // writes them. Any other entity on the layer (one the user drew) is skipped.
                        oEntity.GetXData(string.Empty, out _varDataType, out _varDataValue);
                        if (_varDataValue == null || ((object[])_varDataValue).Length < 2) continue;
                        var varDataValueTem = (object[])_varDataValue;
                        var varDataValue = new string[2];
                        varDataValue[0] = varDataValueTem[0].ToString();
                        varDataValue[1] = varDataValueTem[1].ToString();
                        var varDataTypeTem = (short[])_varDataType;
                        var varDataType = new double[2];
                        varDataType[0] = Convert.ToDouble(varDataTypeTem[0]);
                        varDataType[1] = Convert.ToDouble(varDataTypeTem[1]);

                        int nBdIndexDataType = varDataTypeTem.Length - 1;
                        int nBdIndexDataValue = varDataValueTem.Length - 1;
                        if ((nBdIndexDataType == nBdIndexDataValue & (nBdIndexDataType >= 1)))
                        {
                            if ((varDataValue[0] == sOutName0) && Microsoft.VisualBasic.Strings.InStr(Convert.ToString(varDataValue[1]), sOutName1, Microsoft.VisualBasic.CompareMethod.Binary) == 1)
                            {
                                bool Found = false;
                                sEarthName = Microsoft.VisualBasic.Strings.Mid(Convert.ToString(varDataValue[1]), sOutName1.Length + 1);
                                for (i = 0; (i <= m_nNameCount); i++)
                                {
                                    if (sEarthName == m_sNameArray[i])
                                    {
                                        Found = true;
                                        break;
                                    }
                                }
                                if (!Found)
                                {
                                    m_nNameCount++;
                                    m_sNameArray = (string[])Microsoft.VisualBasic.CompilerServices.Utils.CopyArray(m_sNameArray, new string[m_nNameCount + 1]);
                                    m_sNameArray[m_nNameCount] = sEarthName;
                                }
                            }
                        }
                    }
					
				}
            }
            return m_nNameCount;
        }

        private void GetCaptions()
        {
            m_sCaptionArr = new string[3];
            m_sCaptionArr[0] = Resources.NameInclude;
            m_sCaptionArr[1] = Resources.NameTheExistingSurface;
            m_sCaptionArr[2] = Resources.NameTheFinishedSurface;
        }

        /// <summary>
        /// Like NameCount, returns the last index of the name list, which is one less than the
        /// number of names.
        /// </summary>
        public int GetNameCount()
        {
            return m_nNameCount;
        }

        /// <summary>
        /// Rebuilds each checked row's name as first column + "@" + second column. Because the
        /// split was at the first @, this gives back the scanned name. When every row is checked,
        /// one DeleteAllEarthWorkEntities call replaces the per-name calls. With nothing checked,
        /// nothing is deleted, and the dialog closes either way.
        /// </summary>
        private void OkBtn_Click(object sender, System.EventArgs e)
        {
            int i;
            int j;
            int nIndex;
            ListViewItem itmX;
            string[] sArray = new string[1000];
            
            nIndex = -1;
            j = EarthListView.Items.Count;
            for (i = 0; (i < j); i++)
            {
                itmX = EarthListView.Items[i];
                if (itmX.Checked)
                {
                    string sGrdName = itmX.SubItems[1].Text;
                    string sDgnName = itmX.SubItems[2].Text;
                    string sEarthWorkName = sGrdName + "@" + sDgnName;
                    nIndex = nIndex + 1;
                    // Each append resizes sArray to nIndex + 1, so its initial 1000 slots are
                    // dropped at the first checked row and its length ends equal to the number of
                    // checked rows.
                    sArray = (string[])Microsoft.VisualBasic.CompilerServices.Utils.CopyArray(sArray, new string[nIndex + 1]);
                    sArray[nIndex] = sEarthWorkName;
                }
            }
            if (nIndex >= 0)
            {
                if (nIndex == (j - 1))
                {
                    this.DrawMain_Instance.DeleteAllEarthWorkEntities(ref m_oSetting);
                }
                else
                {
                    for (i = 0; (i <= nIndex); i++)
                    {
                        this.DrawMain_Instance.DeleteThisEarthWorkEntities(ref m_oSetting, sArray[i]);
                    }
                }
            }
            this.Close();
        }

        private void CancelBtn_Click(object sender, System.EventArgs e)
        {
            this.Close();
        }

        public int NameCount
        {
            get
            {
                return m_nNameCount;
            }
        }
    }
}
