using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using WellaBex.CommonData;

namespace WellaBex.BusinessLayer
{
    /// <summary>
    /// Named objects ordered by their hierarchy: each item is followed by its children (depth first).
    /// Root items have Guid.Empty as parent; items whose parent is not in the set are treated as roots.
    /// </summary>
    public class HierarchicalNamedCollection<T> : ReadOnlyCollection<T> where T : IHasId, IHasName, IHasParentId
    {
        public HierarchicalNamedCollection(IEnumerable<T> items)
            : base(Order(items.ToList()))
        {
        }

        /// <summary>
        /// The child of the given parent (Guid.Empty for the root level) whose name equals text, ignoring case; null when there is none.
        /// </summary>
        public T FindItemByParentAndText(Guid parentId, string text)
        {
            return this.FirstOrDefault(x => ParentOf(x, this) == parentId && string.Equals(x.Name, text, StringComparison.OrdinalIgnoreCase));
        }

        private static Guid ParentOf(T item, IList<T> all)
        {
            Guid parent = item.ParentId;
            return parent != Guid.Empty && all.Any(x => x.Id == parent) ? parent : Guid.Empty;
        }

        private static IList<T> Order(List<T> items)
        {
            var result = new List<T>(items.Count);
            var byParent = items.ToLookup(x => ParentOf(x, items));
            var visited = new HashSet<Guid>();
            Action<Guid> add = null;
            add = parent =>
            {
                foreach (var item in byParent[parent])
                {
                    if (!visited.Add(item.Id))
                        continue;
                    result.Add(item);
                    add(item.Id);
                }
            };
            add(Guid.Empty);
            // Items caught in a parent cycle are never reached from the root; keep them at the end.
            result.AddRange(items.Where(x => !visited.Contains(x.Id)));
            return result;
        }
    }
}
