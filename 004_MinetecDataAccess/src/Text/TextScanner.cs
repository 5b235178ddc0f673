/*
 * A cursor over a character array for hand-written parsing: it reads, peeks, puts back, skips and
 * collects characters while or until a predicate holds. SavePoint and RestorePoint use a stack, so
 * nested backtracking restores positions in reverse order of saving, and each RestorePoint needs
 * an earlier matching SavePoint.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace Minetec.DataAccess.Text
{
	public class TextScanner
	{
		private char[] _array;
		private int _index;
		private int _iLength;
		/// <summary>
		/// Saved cursor positions; RestorePoint pops the most recent one, and popping an empty
		/// stack throws InvalidOperationException.
		/// </summary>
		private Stack<int> _savedPosition = new Stack<int>();

		public TextScanner(string textToScan)
		{
			_array = textToScan.ToCharArray();
			_index = 0;
			_iLength = _array.Length;
		}

		public TextScanner(char[] textToScan)
		{
			_array = textToScan;
			_index = 0;
			_iLength = _array.Length;
		}

		public void SavePoint()
		{
			_savedPosition.Push(_index);
		}

		public void RestorePoint()
		{
			_index = _savedPosition.Pop();
		}

		/// <summary>
		/// Throws at end of text, so callers check Eof first.
		/// </summary>
		public char Getch()
		{
			if (_index >= _iLength)
				throw new InvalidOperationException();
			return _array[_index++];
		}

		/// <summary>
		/// Steps back one character but never below the start.
		/// </summary>
		public void UnGetch()
		{
			if (_index > 0)
				_index--;
		}

		public char Peek()
		{
			if (_index < _iLength)
				return _array[_index];
			else
				throw new InvalidOperationException();
		}
		/// <summary>
		/// Looks n characters ahead without moving and returns '\0' past the end instead of
		/// throwing; on "ab" at index 0, Peek(1) is 'b' and Peek(2) is '\0'.
		/// </summary>
		public char Peek(int n)
		{
			if (_index + n < _iLength)
				return _array[_index + n];
			else
				return '\0';
		}

		public bool Eof()
		{
			return _index >= _iLength;
		}

		/// <summary>
		/// Lit le caractere courant, et avance le curseur. 
		/// </summary>
		public void Getch(char c)
		{
			if (Getch() != c)
				throw new InvalidOperationException();
		}

		/// <summary>
		/// Returns the characters before c and leaves the cursor on c, or at the end if c never
		/// appears; on "key=val", Until('=') gives "key".
		/// </summary>
		public string Until(char c)
		{
			return Until(current => current == c, null);
		}

		public void While(Predicate<char> condition, Action<char> doAction)
		{
			char current;
			// Advances while the condition holds, passing each character to doAction without
			// collecting them.
			while (_index < _iLength && condition(current = _array[_index]))
			{
				if (doAction != null)
					doAction.Invoke(current);
				_index++;
			}
		}

		public string Until(Predicate<char> condition)
		{
			return Until(condition, null);
		}

		public string Until(Predicate<char> condition, Action<char> doAction)
		{
			var sb = new StringBuilder();

			char current;
			while (_index < _iLength && !condition(current = _array[_index]))
			{
				if (doAction != null)
					doAction.Invoke(current);

				sb.Append(current);
				_index++;
			}
			return sb.ToString();
		}

		/// <summary>
		/// Unlike Reset, this keeps the saved positions.
		/// </summary>
		public void ResetCursor()
		{
			_index = 0;
		}

		public void Reset()
		{
			_index = 0;
			_savedPosition.Clear();
		}

		public void Skip(Predicate<char> condition)
		{
			InternalUntil(c => !condition((char)c), null);
		}

		public void SkipWhiteSpace()
		{
			InternalUntil(c => !Char.IsWhiteSpace(c), null);
		}

		private void InternalUntil(Predicate<char> condition, Action<char> doAction)
		{
			while (_index < _iLength)
			{
                var c = _array[_index];
				if (condition((char)c))
					break;


				if (doAction != null)
					doAction.Invoke((char) c);

				_index++;
			}
		}

		/// <summary>
		/// No bounds check: the cursor can pass the end, after which Eof is true and Peek or Getch
		/// throw.
		/// </summary>
		public void Skip(int nb)
		{
			_index += nb;
		}

	}
}
