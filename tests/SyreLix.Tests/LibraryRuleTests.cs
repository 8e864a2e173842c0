/*
 * Checks library rules that need no device. It covers how QSB.Transaction splits a reply string by
 * its length, the name a QSB_S keeps for its port, and DataQueue's ring-buffer order and capacity.
 * It also checks SerialPortGuard's baud-rate code table and an exchange on a port that was never
 * opened.
 */
using System;
using SyreLix;
using Xunit;

namespace SyreLix.Tests
{
	public class LibraryRuleTests
	{
		[Fact]
		public void ReplyOf11CharactersCarriesValueOnly()
		{
			// Eleven characters: a command letter, two hex digits of register and eight of value;
			// with no time stamp, TimeStamp stays 0.
			QSB.Transaction reply = new QSB.Transaction("r0E00000010");
			Assert.Equal("r", reply.Command);
			Assert.Equal(0x0E, reply.Register);
			Assert.Equal(0x10u, reply.Value);
			Assert.Equal(0u, reply.TimeStamp);
		}

		[Fact]
		public void ReplyOf19CharactersCarriesTimeStampAfterSpacesAndLineEndsAreStripped()
		{
			// Once the spaces and CR LF are removed, 19 characters remain, and the last eight give
			// the time stamp 0x1234.
			QSB.Transaction reply = new QSB.Transaction("s 0E 0000ABCD 00001234\r\n");
			Assert.Equal(0x0E, reply.Register);
			Assert.Equal(0xABCDu, reply.Value);
			Assert.Equal(0x1234u, reply.TimeStamp);
		}

		[Fact]
		public void ReplyOfOtherLengthKeepsTimeStampZero()
		{
			// Fifteen characters match neither layout; the value is still read from the same eight
			// digits and TimeStamp stays 0.
			QSB.Transaction reply = new QSB.Transaction("r0E000000100012");
			Assert.Equal(0x10u, reply.Value);
			Assert.Equal(0u, reply.TimeStamp);
		}

		[Fact]
		public void PortGivenToTheConstructorIsTheConnection()
		{
			QSB_S qsb = new QSB_S("COM7");
			Assert.Equal("COM7", qsb.Connection);
			Assert.Equal("QSB-S on COM7", qsb.ToString());
		}

		[Fact]
		public void DataQueueWrapsAroundAndKeepsOrder()
		{
			// Capacity 4: after a and b are taken, adding def runs past the end of the buffer, yet
			// Peek and then Get both return c, d, e, f in order.
			DataQueue<char> queue = new DataQueue<char>(4);
			queue.Add("abc".ToCharArray());
			Assert.Equal('a', queue.Get());
			Assert.Equal('b', queue.Get());
			queue.Add("def".ToCharArray());
			Assert.True(queue.IsFull);
			int size = 4;
			Assert.Equal("cdef", new string(queue.Peek(ref size)));
			Assert.Equal("cdef", new string(queue.Get(ref size)));
			Assert.True(queue.IsEmpty);
		}

		[Fact]
		public void DataQueueRefusesMoreThanItHolds()
		{
			DataQueue<char> queue = new DataQueue<char>(2);
			queue.Add('a');
			// Two items into the one free slot throws, and the queue keeps its single item rather
			// than taking part of the batch.
			Assert.Throws<Exception>(() => queue.Add("bc".ToCharArray()));
			Assert.Equal(1, queue.Length);
		}

		[Fact]
		public void BaudRateCodesMapBothWays()
		{
			Assert.Equal(SerialPortGuard.BaudRateCode.Baud9600, SerialPortGuard.GetBaudRateCode(9600));
			Assert.Equal(3, (int)SerialPortGuard.GetBaudRateCode(9600));
			Assert.Equal(230400, SerialPortGuard.GetBaudRateFromCode(SerialPortGuard.BaudRateCode.Baud230400));
			// The rate after 460800 is 1200.
			Assert.Equal(1200, SerialPortGuard.GetNextBaudRate(460800));
			Assert.Throws<Exception>(() => SerialPortGuard.GetBaudRateCode(1234));
		}

		[Fact]
		public void StringExchangeOnAClosedPortGivesNoReplyAndKeepsTheError()
		{
			SerialPortGuard port = new SerialPortGuard("COM59", 9600);
			// COM59 is never opened: SendReceive returns an empty string and LastError keeps a
			// message.
			Assert.Equal("", port.SendReceive("?", "\r"));
			Assert.False(string.IsNullOrEmpty(port.LastError()));
		}
	}
}
