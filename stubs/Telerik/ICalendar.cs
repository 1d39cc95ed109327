// Stands in for Telerik UI for WinForms: the scheduler's iCalendar (RFC 5545) importer and exporter.
// They read and write VEVENTs: SUMMARY, DTSTART, DTEND and a VALARM's TRIGGER for the reminder.
// Times are written as local times; read UTC times ("Z") become local, TZID is taken as local.
using System;
using System.Globalization;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;

namespace Telerik.WinControls.UI.Scheduler.ICalendar
{
    public class SchedulerICalendarImporter
    {
        // Adds an appointment to the scheduler for each VEVENT in the stream.
        public void Import(RadScheduler scheduler, Stream stream)
        {
            string text = Regex.Replace(new StreamReader(stream).ReadToEnd(), @"\r?\n[ \t]", "");
            Appointment appointment = null;
            bool alarm = false;
            foreach (string line in Regex.Split(text, @"\r?\n"))
            {
                int colon = line.IndexOf(':');
                if (colon < 0) continue;
                // Properties other than SUMMARY, DTSTART, DTEND and an alarm's TRIGGER, such as
                // DESCRIPTION, LOCATION and RRULE, fall through unread here, so an imported
                // appointment gets no description, location or recurrence, unlike Telerik's
                // importer, which maps them onto the appointment.
                string head = line.Substring(0, colon).ToUpperInvariant(), name = head.Split(';')[0], value = line.Substring(colon + 1).Trim();
                if (name == "BEGIN" || name == "END")
                {
                    if (value == "VALARM") alarm = name == "BEGIN";
                    else if (value == "VEVENT" && name == "BEGIN") appointment = new Appointment();
                    else if (value == "VEVENT" && appointment != null)
                    {
                        if (appointment.End < appointment.Start) appointment.End = appointment.Start;
                        scheduler.Appointments.Add(appointment);
                        appointment = null;
                    }
                }
                else if (appointment == null) continue;
                else if (alarm && name == "TRIGGER")
                    appointment.Reminder = head.Contains("VALUE=DATE-TIME") ? appointment.Start - Date(value) : Duration(value)?.Negate();
                else if (alarm) continue;
                else if (name == "SUMMARY") appointment.Subject = Regex.Replace(value, @"\\([\\;,nN])", m => m.Groups[1].Value.ToLower() == "n" ? "\n" : m.Groups[1].Value);
                else if (name == "DTSTART") appointment.Start = Date(value);
                else if (name == "DTEND") appointment.End = Date(value);
            }
        }

        static DateTime Date(string value)
        {
            DateTime date = DateTime.ParseExact(value.TrimEnd('Z'), new[] { "yyyyMMdd'T'HHmmss", "yyyyMMdd'T'HHmm", "yyyyMMdd" }, CultureInfo.InvariantCulture, DateTimeStyles.None);
            return value.EndsWith("Z") ? DateTime.SpecifyKind(date, DateTimeKind.Utc).ToLocalTime() : date;
        }

        // An RFC 5545 duration such as -PT15M or P1DT2H; null if it is none.
        static TimeSpan? Duration(string value)
        {
            Match m = Regex.Match(value, @"^([+-]?)P(?:(\d+)W)?(?:(\d+)D)?(?:T(?:(\d+)H)?(?:(\d+)M)?(?:(\d+)S)?)?$");
            if (!m.Success) return null;
            int N(int group) => m.Groups[group].Success ? int.Parse(m.Groups[group].Value) : 0;
            var span = new TimeSpan(N(2) * 7 + N(3), N(4), N(5), N(6));
            return m.Groups[1].Value == "-" ? span.Negate() : span;
        }
    }

    public class SchedulerICalendarExporter
    {
        // Writes a VCALENDAR with a VEVENT for each of the scheduler's appointments.
        public void Export(RadScheduler scheduler, Stream stream)
        {
            var writer = new StreamWriter(stream, new UTF8Encoding(false)) { NewLine = "\r\n" };
            writer.WriteLine("BEGIN:VCALENDAR\r\nVERSION:2.0\r\nPRODID:-//Scheduler//EN");
            foreach (Appointment a in scheduler.Appointments)
            {
                writer.WriteLine("BEGIN:VEVENT");
                writer.WriteLine("SUMMARY:" + Regex.Replace(a.Subject ?? "", @"[\\;,]", @"\$0").Replace("\n", "\\n"));
                writer.WriteLine("DTSTART:" + a.Start.ToString("yyyyMMdd'T'HHmmss", CultureInfo.InvariantCulture));
                writer.WriteLine("DTEND:" + a.End.ToString("yyyyMMdd'T'HHmmss", CultureInfo.InvariantCulture));
                if (a.Reminder is TimeSpan r)
                    writer.WriteLine("BEGIN:VALARM\r\nACTION:DISPLAY\r\nDESCRIPTION:Reminder\r\nTRIGGER:" + (r > TimeSpan.Zero ? "-" : "") +
                        $"P{r.Duration().Days}DT{r.Duration().Hours}H{r.Duration().Minutes}M{r.Duration().Seconds}S\r\nEND:VALARM");
                writer.WriteLine("END:VEVENT");
            }
            writer.WriteLine("END:VCALENDAR");
            writer.Flush();
        }
    }
}
