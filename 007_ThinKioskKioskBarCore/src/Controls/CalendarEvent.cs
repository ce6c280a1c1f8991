/*
 * Models a calendar event as a whole-day start plus a duration, and answers whether a year, a
 * month, a date or a date span touches it. Every range test compares against the start and an
 * inclusive end built by SafeEndDate. A collection type wraps the base observable list with
 * lookups by item or by predicate.
 */
using System;
using System.Linq;

using DevExpress.Utils.Extensions;

using PrileRex.Core.DataModel;

using ThinKiosk.KioskBar.Core.Controls;
using DevExpress.Utils;

namespace ThinKiosk.KioskBar.Core.Controls
{
    internal sealed class CalendarEvent
    {
        /// <summary>
        /// Kept at midnight, because both this initializer and the Date setter strip the time of
        /// day.
        /// </summary>
        private DateTime eventDate = DateTime.Now.Date;
        private TimeSpan eventDuration = TimeSpan.FromDays(1);
        public CalendarEvent()
        {
        }

        public DateTime Date
        {
            get { return eventDate.Date; }
            set { eventDate = value.Date; }
        }

        public TimeSpan Duration
        {
            get { return eventDuration; }
            set { eventDuration = value; }
        }

        public bool IsInRange(int year)
        {
            return year >= eventDate.Year && year <= SafeEndDate().Year;
        }
        public bool IsInRange(int year, int month)
        {
            // A month is in range when it is not before the start month and not after the end
            // month. Both helpers compare the year first and only look at the month when the years
            // match.
            return IsAtLeastMonth(year, month, eventDate) && IsAtMostMonth(year, month, SafeEndDate());
        }
        public bool IsInRange(DateTime date)
        {
            return date >= eventDate && date <= SafeEndDate();
        }
        public bool IsInRange(DateTime startDate, DateTime endDate)
        {
            // True when either boundary falls inside the event; only the two endpoints are tested.
            return IsInRange(startDate) || IsInRange(endDate);
        }

        private bool IsAtLeastMonth(int year, int month, DateTime date)
        {
            return
                year > date.Year ||
                (year == date.Year && month >= date.Month);
        }
        private bool IsAtMostMonth(int year, int month, DateTime date)
        {
            return
                year < date.Year ||
                (year == date.Year && month <= date.Month);
        }
        /// <summary>
        /// Turns the exclusive end (start plus duration) into an inclusive one. A one-day event
        /// starting at midnight ends at the next midnight, which is a different day, so one second
        /// is taken off, giving 23:59:59 on the start day. A zero duration leaves the end equal to
        /// the start.
        /// </summary>
        private DateTime SafeEndDate()
        {
            DateTime actualEnd = eventDate + eventDuration;
            if (actualEnd.Date != eventDate.Date)
            {
                actualEnd = actualEnd.AddSeconds(-1);
            }
            return actualEnd;
        }
    }
    internal sealed class CalendarEventsCollection : ObservableList<CalendarEvent>
    {
        public CalendarEventsCollection() : base()
        {
        }

        public int IndexOf(CalendarEvent item)
        {
            return FindIndex(searchItem => searchItem.Equals(item));
        }
        public int IndexOf(Func<CalendarEvent, bool> predicate)
        {
            return FindIndex(searchItem => predicate(searchItem));
        }
        public bool Contains(Func<CalendarEvent, bool> predicate)
        {
            // Counts every matching item instead of stopping at the first match, and returns false
            // for an empty list.
            return items.Count(predicate) > 0;
        }

        public void Add(CalendarEvent item)
        {
            AddItem(item);
        }
        public void Remove(CalendarEvent item)
        {
            RemoveItem(item);
        }
        public void Clear()
        {
            RemoveAll();
        }

    }
}
