/*
 * Answers tree queries over a flat collection, where a subclass defines the parent-child relation
 * and what counts as a root. Each method finds children by testing ItemIsChildOfParent against
 * every item, so every level rescans the whole collection. The walks recurse until no children or
 * no parent remain, so the relation must be free of cycles.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;

namespace Pelviria.Pro.WPF.ViewModels.Generic
{
    public abstract class ObservableCollectionHierarchy<T> : IObservableCollectionHierarchy<T>
    {
        public abstract bool ItemIsChildOfParent(T child, T parent);
        public abstract bool ItemIsRoot(T item);

        public ObservableCollection<T> GetHierarchy(T rootItem, ObservableCollection<T> items)
        {
            var results = new ObservableCollection<T>();
            // The root comes first, followed by all of its descendants in the order GetChildren
            // returns them.
            results.Add(rootItem);
            foreach (var item in GetChildren(rootItem, items))
            {
                results.Add(item);
            }
            return results;
        }

        public ObservableCollection<T> GetChildren(T rootItem, ObservableCollection<T> items)
        {
            var results = new ObservableCollection<T>();
            // Direct children are added first, then each child's descendants in turn. For root R
            // with children A and B, where A has child C, the result is A, B, C.
            foreach (var childOfRoot in items.Where(x => ItemIsChildOfParent(x, rootItem)))
            {
                results.Add(childOfRoot);
            }
            foreach (var child in items.Where(x => ItemIsChildOfParent(x, rootItem)))
            {
                var childrenOfChild = GetChildren(child, items);
                foreach (var childOfChild in childrenOfChild)
                {
                    results.Add(childOfChild);
                }
            }

            return results;
        }

        public ObservableCollection<T> GetFirstLevelChildren(T rootItem, ObservableCollection<T> items)
        {
            var results = new ObservableCollection<T>();
            foreach (var childOfRoot in items.Where(x => ItemIsChildOfParent(x, rootItem)))
            {
                results.Add(childOfRoot);
            }            
            return results;
        }

        public T GetRootParent(T child, ObservableCollection<T> items)
        {
            if (ItemIsRoot(child))
            {
                return child;
            }

            var parent = GetParent(child, items);
            // Recurses upward until ItemIsRoot is true. A non-root with no parent gets default(T)
            // from GetParent, and that value is passed on to ItemIsRoot.
            return GetRootParent(parent, items);
        }

        public T GetParent(T child, ObservableCollection<T> items)
        {
            // Returns default(T) when no item claims this one as a child, and the first match when
            // several do.
            return items.FirstOrDefault(x => ItemIsChildOfParent(child, x));
        }

        public void ProcessAllNodesRootDown(T rootItem, ObservableCollection<T> items, Action<T, ObservableCollection<T>> action)
        {
            // The starting item is acted on only if it is a true root, while each child is acted
            // on before its own children. For R with child A and grandchild C, the order is R, A,
            // C.
            if (ItemIsRoot(rootItem))
            {
                action(rootItem, items);
            }

            foreach (var child in items.Where(x => ItemIsChildOfParent(x, rootItem)))
            {
                action(child, items);

                ProcessAllNodesRootDown(child, items, action);
            }
        }

        public void ProcessAllNodesLeafUp(T rootItem, ObservableCollection<T> items, Action<T, ObservableCollection<T>> action)
        {
            // Process the children first.
            foreach (var child in items.Where(x => ItemIsChildOfParent(x, rootItem)).ToList())
            {
                // ToList takes a snapshot of the children first, so actions run on descendants can
                // add or remove items without breaking this loop. For R with child A and
                // grandchild C, the order is C, A, R.
                ProcessAllNodesLeafUp(child, items, action);
            }

            // Process the current item.
            action(rootItem, items);
        }

        public int FindItemLevel(T item, ObservableCollection<T> items)
        {
            // A grandchild of a root gives 2, one for each parent hop. The loop alone would also
            // return 0 for a root.
            if (ItemIsRoot(item))
            {
                return 0;
            }

            // Start from the current item and traverse up
            int level = 0;
            T currentItem = item;
            while (!ItemIsRoot(currentItem))
            {
                currentItem = FindParentOfItem(currentItem, items);
                level++;
            }

            return level;
        }

        private T FindParentOfItem(T childItem, ObservableCollection<T> items)
        {
            foreach (var item in items)
            {
                // Using the ItemIsChildOfParent method to check the hierarchy
                if (ItemIsChildOfParent(childItem, item))
                {
                    return item;
                }
            }
            // Thrown when a non-root item has no parent in items, instead of returning default(T)
            // as GetParent does.
            throw new InvalidOperationException("Parent not found. This shouldn't happen if the hierarchy is properly maintained.");
        }
    }
}
