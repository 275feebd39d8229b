/*
 * Declares tree queries over a flat ObservableCollection of T that is passed in on each call. The
 * queries cover an item's children, its first-level children, the hierarchy under a root, an
 * item's root parent and level, and a parent-child test. Two methods walk the nodes and apply an
 * action that also receives the collection: one goes root-down, the other leaf-up.
 */
using System;
using System.Collections.ObjectModel;

namespace Pelviria.Pro.WPF.ViewModels.Generic
{
    public interface IObservableCollectionHierarchy<T>
    {
        ObservableCollection<T> GetChildren(T rootItem, ObservableCollection<T> items);
        ObservableCollection<T> GetHierarchy(T rootItem, ObservableCollection<T> items);
        bool ItemIsChildOfParent(T child, T parent);
        ObservableCollection<T> GetFirstLevelChildren(T rootItem, ObservableCollection<T> items);
        T GetRootParent(T child, ObservableCollection<T> items);
        void ProcessAllNodesRootDown(T rootItem, ObservableCollection<T> items, Action<T, ObservableCollection<T>> action);
        void ProcessAllNodesLeafUp(T rootItem, ObservableCollection<T> items, Action<T, ObservableCollection<T>> action);
        int FindItemLevel(T item, ObservableCollection<T> items);
    }
}
