/*
 * Collects an item's checkouts as Checkout wrappers in a list, filled once in the constructor from
 * the item's SourceSafe checkout collection.
 */
using System.Collections;
using SourceSafeTypeLib;

namespace norleZo.nSafe {
	public class Checkouts {
		protected internal Item _Item;

		ArrayList ArrayList = new ArrayList();

		public Checkouts(Item item) {
			_Item = item;
			Fill();
		}

		public Checkout this[int index] {
			get {
				return (Checkout)ArrayList[index];
			}
			set {
				ArrayList[index] = value;
			}
		}

		public int Add(Checkout item) {
			return ArrayList.Add(item);
		}

		public void Clear() {
			ArrayList.Clear();
		}

		public int Count {
			get {
				return ArrayList.Count;
			}
		}

		internal void Fill() {
			// Fill appends and does not clear first, so calling it again adds each checkout a
			// second time.
			foreach (VSSCheckout item in _Item.vssItem.Checkouts) {
				Add(new Checkout(item));
			}
		}
	}
}
