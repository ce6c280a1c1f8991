/*
 * Flashes task button items on a background loop. Each added item alternates On/Off for Duration
 * and then settles in Wait. The loop ticks every 200 ms and raises StateChanged for each item that
 * changes. It also toggles StateControl, an overall indicator, on the same On/Off intervals. Add
 * starts the loop when it is not running. The loop stops when no item is On or Off, or when Cancel
 * clears isRunning, and it then raises StateControl(Wait). itemsLock guards the dictionary for
 * add, remove and snapshot, but the loop changes each ItemState outside the lock.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace ThinKiosk.KioskBar.Core.Controls
{
    internal sealed class WindowFlashHandler : IDisposable
    {
        /// <summary>
        /// Sleep between ticks. State changes can therefore lag their due time by up to about 200
        /// ms, so a 600 ms On phase lasts roughly 600 to 800 ms.
        /// </summary>
        const int FLASH_TIMER_RESOLUTION = 200;

        public enum FlashState
        {
            None,
            On,
            Off,
            Wait
        }

        private sealed class ItemState
        {
            public FlashState State { get; set; }
            /// <summary>
            /// MinValue makes the first tick treat the item's toggle as already due.
            /// </summary>
            public DateTime NextEvent { get; set; } = DateTime.MinValue;
            /// <summary>
            /// This is the time the item stops flashing, not a past event. Once it passes, the item
            /// moves to Wait.
            /// </summary>
            public DateTime LastEvent { get; set; } = DateTime.MinValue;
        }

        public TimeSpan Duration { get; set; } = TimeSpan.FromSeconds(5);

        public TimeSpan IntervalOn { get; set; } = TimeSpan.FromMilliseconds(600);

        public TimeSpan IntervalOff { get; set; } = TimeSpan.FromMilliseconds(400);

        public event Action<FlashState> StateControl;

        public event Action<TaskButtonItem, FlashState> StateChanged;

        /// <summary>
        /// Maps each flashing item to its mutable state. It is written under itemsLock and read in
        /// snapshots by GetItems.
        /// </summary>
        private Dictionary<TaskButtonItem, ItemState> itemsDictionary = new Dictionary<TaskButtonItem, ItemState>();

        private readonly object itemsLock = new object();

        /// <summary>
        /// Set by Add and cleared by Cancel and when the loop ends. Add reads and sets it outside
        /// the lock.
        /// </summary>
        private bool isRunning = false;

        public void Dispose()
        {
            Cancel();
        }

        public int ItemCount => itemsDictionary.Count;

        /// <summary>
        /// Counts every entry whose state is not Wait, so items that have finished flashing are
        /// left out while ItemCount still includes them.
        /// </summary>
        public int ActiveCount => itemsDictionary.Where(item => item.Value.State != FlashState.Wait).Count();

        public void Add(TaskButtonItem item)
        {
            lock (itemsLock)
            {
                // Re-adding an item restarts its flash: it gets a fresh ItemState and a new end
                // time of now + Duration. With the defaults (5 s, 600 ms on, 400 ms off), that is
                // about five on/off cycles.
                if (itemsDictionary.ContainsKey(item))
                {
                    itemsDictionary.Remove(item);
                }
                ItemState state = new ItemState()
                {
                    State = FlashState.Off,
                    NextEvent = DateTime.MinValue,
                    LastEvent = DateTime.Now + Duration
                };
                itemsDictionary.Add(item, state);
            }
            if (!isRunning)
            {
                isRunning = true;
                new Action(FlashProcessHandler).BeginInvoke(null, null);
            }
        }

        public void Remove(TaskButtonItem item)
        {
            bool removed;
            lock (itemsLock)
            {
                removed = itemsDictionary.Remove(item);
            }
            if (removed)
            {
                // Items are moved to None only when they were actually present.
                StateChanged?.Invoke(item, FlashState.None);
            }
            // Runs even if the item was not found, so removing from an empty handler still raises
            // StateControl(None).
            if (itemsDictionary.Count == 0)
            {
                StateControl?.Invoke(FlashState.None);
            }
        }

        public void Cancel()
        {
            isRunning = false;
            // Removing from a copy of the keys lets Remove change the dictionary during the loop.
            // Each item raises StateChanged(None), and StateControl(None) is raised once the
            // dictionary is empty.
            TaskButtonItem[] items = itemsDictionary.Keys.ToArray();
            foreach (TaskButtonItem item in items)
            {
                Remove(item);
            }
        }

        /// <summary>
        /// Returns a snapshot array taken under the lock. The loop can then iterate it while Add
        /// and Remove change the dictionary.
        /// </summary>
        private KeyValuePair<TaskButtonItem, ItemState>[] GetItems(FlashState[] flashStates)
        {
            lock (itemsLock)
            {
                return itemsDictionary.Where(item => flashStates.Contains(item.Value.State)).ToArray();
            }
        }

        private void FlashProcessHandler()
        {
            // Only On and Off items are processed. Items in Wait or None drop out of the loop and
            // no longer keep it alive.
            FlashState[] flashStates = new FlashState[] { FlashState.On, FlashState.Off };
            var items = GetItems(flashStates);
            FlashState controlState = FlashState.On;
            DateTime controlEvent = DateTime.Now + IntervalOn;
            StateControl?.Invoke(controlState);
            while (isRunning && items != null && items.Length > 0)
            {
                if (isRunning)
                {
                    foreach (var item in items)
                    {
                        bool changedFlag = false;
                        // An item's end time takes priority over its toggle. Once Duration has
                        // passed, the item goes to Wait whatever its phase, and it is raised only
                        // once.
                        if (item.Value.LastEvent <= DateTime.Now)
                        {
                            // Turn off after duration
                            if (item.Value.State != FlashState.Wait)
                            {
                                item.Value.State = FlashState.Wait;
                                changedFlag = true;
                            }
                        }
                        else if (item.Value.NextEvent <= DateTime.Now)
                        {
                            // On > Off and Off > On states
                            if (item.Value.State == FlashState.On)
                            {
                                item.Value.State = FlashState.Off;
                                item.Value.NextEvent = DateTime.Now + IntervalOff;
                                changedFlag = true;
                            }
                            else if (item.Value.State == FlashState.Off)
                            {
                                item.Value.State = FlashState.On;
                                item.Value.NextEvent = DateTime.Now + IntervalOn;
                                changedFlag = true;
                            }
                        }
                        // Checking between items lets Cancel stop the loop before more
                        // StateChanged events are raised.
                        if (!isRunning)
                        {
                            break;
                        }
                        if (changedFlag)
                        {
                            StateChanged?.Invoke(item.Key, item.Value.State);
                        }
                    }
                    // The overall indicator toggles on its own clock, independent of any single
                    // item. It starts On, so it switches to Off after IntervalOn.
                    if (isRunning && controlEvent <= DateTime.Now)
                    {
                        if (controlState == FlashState.On)
                        {
                            controlState = FlashState.Off;
                            controlEvent = DateTime.Now + IntervalOff;
                            StateControl?.Invoke(controlState);
                        }
                        else if (controlState == FlashState.Off)
                        {
                            controlState = FlashState.On;
                            controlEvent = DateTime.Now + IntervalOn;
                            StateControl?.Invoke(controlState);
                        }
                    }
                }
                // The list is fetched again both before and after the sleep. Items added or
                // removed during the sleep are then seen on the next pass, and an empty list ends
                // the loop without waiting.
                items = GetItems(flashStates);
                if (isRunning && items != null && items.Length > 0)
                {
                    // Provide timer resolution required
                    System.Threading.Thread.Sleep(FLASH_TIMER_RESOLUTION);
                    items = GetItems(flashStates);
                }
            }
            isRunning = false;
            // Raised when the loop exits for any reason. A later Add starts a new loop.
            StateControl?.Invoke(FlashState.Wait);
        }
    }
}
