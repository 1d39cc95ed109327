/*
 * Collects journal output items and writes them in the order they were added when Write is called,
 * then empties the buffer.
 */
using System.Collections.Generic;

namespace OblaLio.Journal
{
	public class OutputItemBuffer
	{
		public void Clear()
		{
			this.items.Clear();
		}

		public void Add(IJournalOutputItem item)
		{
			this.items.Add(item);
		}

		public void Write()
		{
			foreach (IJournalOutputItem item in this.items)
			{
				item.Write();
			}
			this.Clear();
		}

		private readonly List<IJournalOutputItem> items = new List<IJournalOutputItem>();
	}
}
