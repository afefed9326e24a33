// A list entry holding a feature ID and the VB6-style ItemData tag of a two-pick list box (0 not picked, 1 picked
// first, 2 picked second). The converted steps use it (Step3b, Step3c, Finish) but the conversion did not carry it.
using System.Windows.Forms;

namespace Alignment
{
	internal class ItemData
	{
		private readonly string m_Text;
		private int m_Data;

		public ItemData(string text, int data)
		{
			m_Text = text;
			m_Data = data;
		}

		public int GetItemData()
		{
			return m_Data;
		}

		// The tag shows after the ID, as the VB6 list showed it; Finish strips "   1" and "   2" again.
		public string GetItemString()
		{
			return m_Data == 0 ? m_Text : m_Text + "   " + m_Data;
		}

		public override string ToString()
		{
			return GetItemString();
		}

		/// <summary>
		/// Brings the tags in line with the list's selection: an item no longer selected loses its tag (the other one
		/// then becomes 1), a newly selected item takes the next tag, and a third pick replaces the one tagged 2.
		/// </summary>
		public static void SelectedIndexChanged(ref ListBox List)
		{
			int NumSel = 0;
			for (int i = 0; i < List.Items.Count; i++)
			{
				ItemData item = (ItemData)List.Items[i];
				if (item.m_Data != 0 && !List.GetSelected(i))
					item.m_Data = 0;
				else if (item.m_Data != 0)
					NumSel++;
			}
			if (NumSel == 1)
			{
				foreach (ItemData item in List.Items)
					if (item.m_Data == 2)
						item.m_Data = 1;
			}
			for (int i = 0; i < List.Items.Count; i++)
			{
				ItemData item = (ItemData)List.Items[i];
				if (item.m_Data != 0 || !List.GetSelected(i))
					continue;
				if (NumSel == 2)
				{
					for (int j = 0; j < List.Items.Count; j++)
					{
						ItemData other = (ItemData)List.Items[j];
						if (other.m_Data == 2)
						{
							other.m_Data = 0;
							List.SetSelected(j, false);
						}
					}
					NumSel = 1;
				}
				NumSel++;
				item.m_Data = NumSel;
			}
			List.Refresh();
		}
	}
}
