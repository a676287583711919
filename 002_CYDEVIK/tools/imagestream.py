#!/usr/bin/env python3
"""Prints the base64 value of an ImageList's "*.ImageStream" entry for a .resx file.

Mono reads an ImageListStreamer but cannot write one, so this writes the format itself: a
BinaryFormatter stream of System.Windows.Forms.ImageListStreamer whose one member "Data" holds
"MSFt" followed by run-length pairs (count, byte) of an image list: a 28-byte header (magic "IL",
version, image count, capacity, images per row, image width and height, background colour, flags,
overlays), a 32-bit bitmap with the images in rows of four, and its 1-bit mask (1 = transparent).
The images are blank placeholders: every pixel is masked out.

Usage: python3 imagestream.py [count] [size]   (defaults: 2 images of 16 x 16)
The output was pasted into src/FormMain.resx (il.ImageStream) and src/ControlMap.resx
(imageList1.ImageStream).
"""
import base64, struct, sys

count = int(sys.argv[1]) if len(sys.argv) > 1 else 2
size = int(sys.argv[2]) if len(sys.argv) > 2 else 16
per_row = 4
rows = (count + per_row - 1) // per_row
w, h = per_row * size, rows * size


def bitmap(bpp, bits, palette=b""):
    # The file size field holds only the headers: the reader adds the image size to it.
    off = 54 + len(palette)
    return (struct.pack("<2sIHHI", b"BM", off, 0, 0, off)
            + struct.pack("<IiiHHIIiiII", 40, w, h, 1, bpp, 0, len(bits), 0, 0, 0, 0) + palette + bits)


colour = bitmap(32, b"\0\0\0\0" * (w * h))
mask = bitmap(1, b"\xff" * (((w + 31) // 32 * 4) * h), b"\0\0\0\0\xff\xff\xff\0")
head = struct.pack("<HHHHHHHIH4h", 0x4C49, 0x101, count, rows * per_row, per_row, size, size,
                   0xFFFFFFFF, 0x21, -1, -1, -1, -1)  # flags: 32-bit colour with a mask
raw = head + colour + mask

rle = bytearray(b"MSFt")
i = 0
while i < len(raw):
    n = 1
    while i + n < len(raw) and n < 255 and raw[i + n] == raw[i]:
        n += 1
    rle += bytes((n, raw[i]))
    i += n


def text(s):
    b = s.encode()
    assert len(b) < 128
    return bytes((len(b),)) + b


lib = "System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"
out = struct.pack("<Biiii", 0, 1, -1, 1, 0)                           # stream header
out += struct.pack("<Bi", 12, 2) + text(lib)                          # library
out += struct.pack("<Bi", 5, 1) + text("System.Windows.Forms.ImageListStreamer")
out += struct.pack("<i", 1) + text("Data") + bytes((7, 2)) + struct.pack("<i", 2)  # byte[] Data
out += struct.pack("<Bi", 9, 3)                                       # Data refers to object 3
out += struct.pack("<BiiB", 15, 3, len(rle), 2) + bytes(rle)          # object 3: the byte array
out += bytes((11,))                                                   # end

b64 = base64.b64encode(out).decode()
print("\n".join("        " + b64[k:k + 80] for k in range(0, len(b64), 80)))
