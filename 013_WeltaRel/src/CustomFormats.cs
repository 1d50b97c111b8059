/*
 * Four formatters for composite formatting: GetFormat returns the formatter itself only for
 * ICustomFormatter, so string.Format(provider, ...) sends each argument to Format, which ignores
 * the format string. They render dates, sizes in KB or MB, BPM with two decimals, and play
 * lengths; null or DBNull gives an empty string.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace WeltaRel
{
	public class DateFormatProvider : IFormatProvider, ICustomFormatter
	{
		public object GetFormat(Type service)
		{
			if (object.Equals(service, typeof(ICustomFormatter)))
			{
				return this;
			}
			return null;
		}

		/// <summary>
		/// A value that fails to convert yields an empty cell rather than an exception.
		/// </summary>
		public string Format(string fmt, object arg, IFormatProvider provider)
		{
			if (arg == null)
			{
				return "";
			}
			if (arg.Equals(DBNull.Value))
			{
				return "";
			}
			try
			{
				return Conversions.ToString(arg);
			}
			catch (Exception ex)
			{
				return "";
			}
		}
	}

	public class MsgSizeFormatProvider : IFormatProvider, ICustomFormatter
	{
		public object GetFormat(Type service)
		{
			if (object.Equals(service, typeof(ICustomFormatter)))
			{
				return this;
			}
			return null;
		}

		public string Format(string fmt, object arg, IFormatProvider provider)
		{
			if (arg == null)
			{
				return "";
			}
			long bytes = Conversions.ToLong(arg);
			// Above one million bytes the size shows as megabytes with two decimals, e.g. 2500000
			// gives "2.50 MB"; otherwise G3 keeps three significant digits, e.g. 45600 gives "45.6
			// KB".
			if (bytes > 1000000)
			{
				return (bytes / 1000000.0).ToString("0.00") + " MB";
			}
			return (bytes / 1000.0).ToString("G3") + " KB";
		}
	}

	public class BPMFormatProvider : IFormatProvider, ICustomFormatter
	{
		public object GetFormat(Type service)
		{
			if (object.Equals(service, typeof(ICustomFormatter)))
			{
				return this;
			}
			return null;
		}

		public string Format(string fmt, object arg, IFormatProvider provider)
		{
			if (arg is DBNull)
			{
				return "";
			}
			if (string.IsNullOrEmpty(Conversions.ToString(arg)))
			{
				return "";
			}
			// Val reads only the leading number, so text without one, such as "n/a", is returned
			// unchanged, while "128" becomes "128.00".
			double leadingNumber = Conversion.Val(arg);
			if (leadingNumber == 0.0)
			{
				return Conversions.ToString(arg);
			}
			try
			{
				decimal bpm = Conversions.ToDecimal(arg);
				if (bpm == default(decimal))
				{
					return "";
				}
				return bpm.ToString("#.00");
			}
			catch (Exception ex)
			{
				return "";
			}
		}
	}

	public class PlayLengthFormatProvider : IFormatProvider, ICustomFormatter
	{
		public object GetFormat(Type service)
		{
			if (object.Equals(service, typeof(ICustomFormatter)))
			{
				return this;
			}
			return null;
		}

		public string Format(string fmt, object arg, IFormatProvider provider)
		{
			if (arg is DBNull)
			{
				return "";
			}
			if (arg == null)
			{
				return "";
			}
			double seconds;
			try
			{
				seconds = Conversions.ToDouble(arg);
			}
			catch (Exception ex)
			{
				return "";
			}
			if (seconds == 0.0)
			{
				return "0:00";
			}
			// Lengths under one second show milliseconds, e.g. 0.25 gives "250ms".
			if (seconds > 0.0 && seconds < 1.0)
			{
				int milliseconds = checked((int)Math.Round(Math.Round(seconds * 1000.0)));
				return milliseconds.ToString() + "ms";
			}
			int wholeSeconds = checked((int)Math.Round(seconds));
			// A rounded length of an hour or more adds an hours field, e.g. 3725 gives "1:02:05";
			// shorter lengths give minutes and seconds, e.g. 125 gives "2:05".
			if (wholeSeconds > 3599)
			{
				return string.Format("{0:0}", Conversion.Int(wholeSeconds / 3600.0)) + ":" + string.Format("{0:00}", Conversion.Int(wholeSeconds % 3600 / 60.0)) + ":" + string.Format("{0:00}", wholeSeconds % 60);
			}
			return string.Format("{0:0}", Conversion.Int(wholeSeconds / 60.0)) + ":" + string.Format("{0:00}", wholeSeconds % 60);
		}
	}
}
