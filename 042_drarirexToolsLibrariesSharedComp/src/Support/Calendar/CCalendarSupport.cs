using System;
using System.Collections.Generic;
using drarirex.Tools.Libraries.SharedComponents.Support.SEPAEnums;

namespace drarirex.Tools.Libraries.SharedComponents.Support.Calendar
{
    /// <summary>
    /// Support class to deliver information about Calendar Information,
    /// e.g getting the next working day.
    /// </summary>
    public class CCalendarSupport
    {
        #region Private Fields

        /// <summary>
        /// Only the four fixed-date holidays are listed here; the years on these entries are never
        /// read because IsTARGET2PublicHoliday checks them by day and month in code instead.
        /// </summary>
        private List<DateTime> m_lstRecurringTarget2PublicHolidays;
        /// <summary>
        /// Holidays whose date moves each year, matched by exact date, so a date after the last
        /// listed year falls through as a normal working day unless new entries are added.
        /// </summary>
        private List<DateTime> m_lstSpecialTarget2PublicHolidays;

        #endregion

        /// <summary>
        /// Enum that holds all Target Types that are used in the Database
        /// using the identical cPain enums
        /// </summary>
        public enum enumTargetDateType { OBD, OOFF, FRST, RCUR, FNAL, COR1, UDF };


        /// <summary>
        /// Fills both holiday lists; the special list must be extended per year for
        /// IsTARGET2PublicHoliday to keep matching moving holidays.
        /// </summary>
        public CCalendarSupport()
        {
            // All recurring public holidays (They are always on the same day)
            m_lstRecurringTarget2PublicHolidays = new List<DateTime>();
            m_lstRecurringTarget2PublicHolidays.Add(new DateTime(2009,1,1));
            m_lstRecurringTarget2PublicHolidays.Add(new DateTime(2010,5,1));
            m_lstRecurringTarget2PublicHolidays.Add(new DateTime(2010,12,25));
            m_lstRecurringTarget2PublicHolidays.Add(new DateTime(2010,12,26));

            // All non-recurring public holidays (specific until 2020)
            m_lstSpecialTarget2PublicHolidays = new List<DateTime>();
            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2010,4,2));

            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2013,3,29));
            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2013,4,1));

            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2014,4,18));
            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2014,4,21));

            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2015,4,3));
            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2015,4,6));

            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2016,3,25));
            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2016,3,28));

            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2017,4,14));
            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2017,4,17));

            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2018,3,30));
            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2018,4,2));

            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2019,4,19));
            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2019,4,22));

            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2020,4,10));
            m_lstSpecialTarget2PublicHolidays.Add(new DateTime(2020,4,13));
        }

        /// <summary>
        /// Check, if the given date exists on Saturday or sunday
        /// </summary>
        /// <param name="dtDate">Date to be tested</param>
        /// <returns>true if it is a weekend day</returns>
        public bool IsWeekendDay(DateTime dtDate)
        {
            // Only Saturday and Sunday count; holidays are checked separately.
            return ((dtDate.DayOfWeek == DayOfWeek.Saturday) ||
                    (dtDate.DayOfWeek == DayOfWeek.Sunday));
        }

        /// <summary>
        /// Check if the given date is a target public holiday
        /// </summary>
        /// <param name="dtDate">Date to be tested</param>
        /// <returns>true if it is a target public holiday</returns>
        public bool IsTARGET2PublicHoliday(DateTime dtDate)
        {
            // New Years day is always on 1.1
            if( dtDate.Day == 1 && dtDate.Month == 1)
                return true;

            // May 1st is always on 1.5
            if (dtDate.Day == 1 && dtDate.Month == 5)
                return true;

            // Christmas day is always on 25.12
            if (dtDate.Day == 25 && dtDate.Month == 12)
                return true;

            // The day after Christmas Day is always on 26.12
            if (dtDate.Day == 26 && dtDate.Month == 12)
                return true;

            // All those Special Target 2 Public Holidays, because we do not
            // know the Date of Easter for each year, exactly
            if (m_lstSpecialTarget2PublicHolidays.Contains(dtDate))
                return true;

            // Contains compares the full DateTime, so a value carrying a time of day other than
            // midnight never matches a special holiday.
            return false;
        }

        /// <summary>
        /// Checks if the current FRST/RCUR is more then 5 bank working days from now.
        /// Bank working days are non weekend (only) days and target2 public holidays!
        /// </summary>
        /// <param name="dtExctnDate">The date of execution of the transfer</param>
        /// <param name="eTargetDateType">The target type</param>
        /// <returns></returns>
        public bool ValidateDDPreliminaryLeadFromCurrentDate(DateTime dtExctnDate, enumTargetDateType eTargetDateType)
        {
            // Earliest acceptable execution date for this type, counted from tomorrow.
            DateTime dtBankExctnDate = GetNextBusinessDay(eTargetDateType);

            // Equal to the earliest date is accepted; the comparison includes the time of day, so
            // dtExctnDate should be a plain date.
            if (dtExctnDate < dtBankExctnDate)
                return false;

            // Throws through GetNextBusinessDay for OBD and UDF, which have no case there.
            return true;
        }

        /// <summary>
        /// Method that calculates the next business day based on the given
        /// Direct Debit File Container Target date type.
        /// </summary>
        /// <param name="eTargetDateType">Target for the next day calculation</param>
        /// <returns>Earliest Business Day from the current point in time (ignoring time based)</returns>
        public DateTime GetNextBusinessDay(enumTargetDateType eTargetDateType)
        {
            // Calculate the next day with a lead from now (so we do not create the next day immediatelly)
            DateTime dateCalculateFrom = DateTime.Now.Date.AddDays(1);
            // Only kept if a case leaves it unchanged; every case reassigns it and the default
            // throws.
            DateTime dateReturnCalculation = dateCalculateFrom;

            // Start is tomorrow, so the offset below is added on top of that day. Example: run on
            // a Monday, OOFF gives tomorrow Tuesday plus 5 = Sunday, then moves forward to Monday.
            switch (eTargetDateType)
            {
                // The offset counts calendar days, not business days; only the resulting day is
                // moved off weekends and holidays.
                case (enumTargetDateType.OOFF):
                        // Five calendar days after tomorrow, same as FRST.
                        dateReturnCalculation = dateCalculateFrom.AddDays(5);

                        // Moves forward to the first day that is neither weekend nor holiday; a
                        // working day is kept as is.
                        if ((IsWeekendDay(dateReturnCalculation)) || (IsTARGET2PublicHoliday(dateReturnCalculation)))
                        {
                            // iAdd starts at 1 because the unshifted day is already known to be
                            // closed.
                            int iAdd = 1;
                            while ((IsWeekendDay(dateReturnCalculation.AddDays(iAdd))) || (IsTARGET2PublicHoliday(dateReturnCalculation.AddDays(iAdd))))
                            {
                                iAdd++;
                            }
                            dateReturnCalculation = dateReturnCalculation.AddDays(iAdd);
                        }

                    // No further calculation need for OOFF
                    // since it is only checked that it is further then
                    // 5 business days in the future
                    break;
                // FRST uses the same lead as OOFF: tomorrow plus 5 calendar days.
                case (enumTargetDateType.FRST):
                    dateReturnCalculation = dateCalculateFrom.AddDays(5);

                    if ((IsWeekendDay(dateReturnCalculation)) || (IsTARGET2PublicHoliday(dateReturnCalculation)))
                    {
                        int iAdd = 1;
                        while ((IsWeekendDay(dateReturnCalculation.AddDays(iAdd))) || (IsTARGET2PublicHoliday(dateReturnCalculation.AddDays(iAdd))))
                        {
                            iAdd++;
                        }
                        dateReturnCalculation = dateReturnCalculation.AddDays(iAdd);
                    }
                    break;
                // RCUR and FNAL share a shorter lead of tomorrow plus 2 calendar days.
                case (enumTargetDateType.RCUR):
                    dateReturnCalculation = dateCalculateFrom.AddDays(2);

                    if ((IsWeekendDay(dateReturnCalculation)) || (IsTARGET2PublicHoliday(dateReturnCalculation)))
                    {
                        int iAdd = 1;
                        while ((IsWeekendDay(dateReturnCalculation.AddDays(iAdd))) || (IsTARGET2PublicHoliday(dateReturnCalculation.AddDays(iAdd))))
                        {
                            iAdd++;
                        }
                        dateReturnCalculation = dateReturnCalculation.AddDays(iAdd);
                    }
                    break;
                case (enumTargetDateType.FNAL):
                    dateReturnCalculation = dateCalculateFrom.AddDays(2);

                    if ((IsWeekendDay(dateReturnCalculation)) || (IsTARGET2PublicHoliday(dateReturnCalculation)))
                    {
                        int iAdd = 1;
                        while ((IsWeekendDay(dateReturnCalculation.AddDays(iAdd))) || (IsTARGET2PublicHoliday(dateReturnCalculation.AddDays(iAdd))))
                        {
                            iAdd++;
                        }
                        dateReturnCalculation = dateReturnCalculation.AddDays(iAdd);
                    }
                    break;
                // COR1 has the shortest lead: tomorrow plus 1 calendar day.
                case (enumTargetDateType.COR1):
                    dateReturnCalculation = dateCalculateFrom.AddDays(1);

                    if ((IsWeekendDay(dateReturnCalculation)) || (IsTARGET2PublicHoliday(dateReturnCalculation)))
                    {
                        int iAdd = 1;
                        while ((IsWeekendDay(dateReturnCalculation.AddDays(iAdd))) || (IsTARGET2PublicHoliday(dateReturnCalculation.AddDays(iAdd))))
                        {
                            iAdd++;
                        }
                        dateReturnCalculation = dateReturnCalculation.AddDays(iAdd);
                    }
                    break;
                // OBD and UDF have no lead rule and end here with an exception.
                default:
                    throw new Exception("@GetNextBusinessDay - Calendar - Got a message with wrong DD type for target date '" + eTargetDateType.ToString() + "'");
            }
            return dateReturnCalculation;
        }
    }
}
