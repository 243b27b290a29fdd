/*
 * Wraps a WinForms ListView and hands the work of building columns and rows to an
 * IListViewOperater, while checkbox toggling is done directly on the control's items. Before each
 * insert or add, the row parameter held here is copied to the operator, so the operator sees the
 * value set most recently. lvTypeLog is a mutable record of a time, a status and a message.
 */
using System;
using System.Windows.Forms;
namespace evnobex
{
   public  class talveFen:IListview
    {
        private ListView m_ListView;
        IListViewOperater m_IListViewOperater;
        object m_olvItem;
        /// <summary>
        /// The operator is given the same ListView so both objects act on one control; a null
        /// operator throws when its lv is set.
        /// </summary>
        public talveFen(ListView lv,IListViewOperater IlvOperater)
        {
            m_ListView = lv;
                m_IListViewOperater=IlvOperater;
                m_IListViewOperater.lv = lv;
        }
        public System.Windows.Forms.ListView Listview
        {
            get { return m_ListView; }
        }
       /// <summary>
       /// Stored only here until InsertRow or AddRow copies it to the operator, so assign it before
       /// calling either of them.
       /// </summary>
       public object olvItemParam
        {
            get { return m_olvItem; }
            set { m_olvItem = value; }
        }
        public object ItemTag
        {
            get { return m_IListViewOperater.ItemTag; }
            set { m_IListViewOperater.ItemTag = value; }
        }
        /// <summary>
        /// ListView.Clear removes columns as well as items, which is why the columns are rebuilt
        /// before the list.
        /// </summary>
        public void Load()
        {
            m_ListView.Clear();
            m_IListViewOperater.BuildColumns();
            m_IListViewOperater.BuildList();
        }
        public void InsertRow()
        {
            m_IListViewOperater.olvItemParam = olvItemParam;
            m_IListViewOperater.InsertRow();

        }
        public void AddRow()
        {
            m_IListViewOperater.olvItemParam = olvItemParam;
            m_IListViewOperater.AddRow();
        }
        public void CheckAll()
        {
            foreach (ListViewItem lvItem in m_ListView.Items)
            {
                lvItem.Checked = true;
            }
        }
        /// <summary>
        /// Each item's check state is inverted, so items that were checked, unchecked become
        /// unchecked, checked.
        /// </summary>
        public void CheckReverseAll()
        {
            foreach (ListViewItem lvItem in m_ListView.Items)
            {
                if (lvItem.Checked == true)
                {
                    lvItem.Checked = false;
                }
                else
                {
                    lvItem.Checked = true;
                }

            }
        }
    }
   /// <summary>
   /// Values are stored as given, with no validation, so null strings stay null.
   /// </summary>
   public class lvTypeLog
    {
        private DateTime m_dOccuredTime;
        private string m_sStatus;
        private string m_sMessage;
        public lvTypeLog(DateTime dOccured,string sStatus,string sMessage)
        {
              m_dOccuredTime =dOccured;
              m_sStatus  = sStatus;
              m_sMessage =sMessage;

        }
        public DateTime OccuredTime
        {
            get { return m_dOccuredTime; }
            set { m_dOccuredTime = value; }
        }
        public string Status
        {
            get { return m_sStatus; }
            set { m_sStatus = value; }
        }
        public string Message
        {
            get { return m_sMessage; }
            set { m_sMessage = value; }
        }
    }
}
