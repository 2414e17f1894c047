#!/usr/bin/env python3
"""Makes the site's small pictures (src/Gallery, src/Images) with ImageMagick's convert:
an RGB photo with EXIF (and its thumbnail), IPTC and XMP, a CMYK JPEG with its ICC profile,
a PNG with alpha, the combine overlay, the crop placeholder and the no-thumbnail picture."""
import os, struct, subprocess, tempfile

here = os.path.join(os.path.dirname(os.path.abspath(__file__)), "src")
def convert(*args): subprocess.run(["convert", *args], check=True)
def read(path):
    with open(path, "rb") as f: return f.read()

def exif(thumbnail):
    # Little-endian TIFF: IFD0 (Make, Model, Exif pointer), Exif IFD (DateTimeOriginal), IFD1 (thumbnail).
    def ifd(entries, start, link):
        data, extra = struct.pack("<H", len(entries)), b""
        base = start + 2 + 12 * len(entries) + 4
        for tag, kind, value in entries:
            if kind == 2:
                value = value + b"\0"
                if len(value) <= 4: data += struct.pack("<HHI", tag, 2, len(value)) + value.ljust(4, b"\0")
                else: data += struct.pack("<HHII", tag, 2, len(value), base + len(extra)); extra += value + b"\0" * (len(value) % 2)
            else: data += struct.pack("<HHII", tag, 4, 1, value)
        return data + struct.pack("<I", link) + extra
    ifd0_at = 8
    ifd0 = lambda exif_at, ifd1_at: ifd([(0x10F, 2, b"Dalrivex"), (0x110, 2, b"Sample camera"), (0x8769, 4, exif_at)], ifd0_at, ifd1_at)
    exif_at = ifd0_at + len(ifd0(0, 0))
    exif_ifd = ifd([(0x9003, 2, b"2012:05:01 10:00:00")], exif_at, 0)
    ifd1_at = exif_at + len(exif_ifd)
    thumb_at = ifd1_at + 2 + 12 * 2 + 4
    ifd1 = ifd([(0x201, 4, thumb_at), (0x202, 4, len(thumbnail))], ifd1_at, 0)
    tiff = b"II*\0" + struct.pack("<I", ifd0_at) + ifd0(exif_at, ifd1_at) + exif_ifd + ifd1 + thumbnail
    return b"Exif\0\0" + tiff

def iptc():
    records = b"".join(b"\x1c\x02" + bytes([tag]) + struct.pack(">H", len(v)) + v for tag, v in [(5, b"Lake"), (80, b"Ann Example"), (90, b"Springfield")])
    block = b"8BIM\x04\x04\0\0" + struct.pack(">I", len(records)) + records + b"\0" * (len(records) % 2)
    return b"Photoshop 3.0\0" + block

XMP = (b'<x:xmpmeta xmlns:x="adobe:ns:meta/"><rdf:RDF xmlns:rdf="http://www.w3.org/1999/02/22-rdf-syntax-ns#">'
       b'<rdf:Description rdf:about="" xmlns:dc="http://purl.org/dc/elements/1.1/"><dc:creator><rdf:Seq><rdf:li>Ann Example</rdf:li></rdf:Seq></dc:creator>'
       b'<dc:title><rdf:Alt><rdf:li xml:lang="x-default">Lake at dusk</rdf:li></rdf:Alt></dc:title></rdf:Description></rdf:RDF></x:xmpmeta>')

def with_segments(jpeg, segments):
    out = jpeg[:2]
    for marker, payload in segments: out += b"\xff" + bytes([marker]) + struct.pack(">H", len(payload) + 2) + payload
    return out + jpeg[2:]

with tempfile.TemporaryDirectory() as tmp:
    photo, thumb = os.path.join(tmp, "photo.jpg"), os.path.join(tmp, "thumb.jpg")
    scene = ["-size", "320x240", "gradient:#3060c0-#f0c080", "-fill", "#206020", "-draw", "polygon 0,240 90,150 170,200 250,120 320,190 320,240", "-fill", "#fff0a0", "-draw", "circle 240,60 240,85", "-resize", "1024x768"]
    convert(*scene, "-strip", "-quality", "85", photo)
    convert(photo, "-resize", "80x60", "-strip", thumb)
    with open(os.path.join(here, "Gallery", "Lake.jpg"), "wb") as f:
        f.write(with_segments(read(photo), [(0xE1, exif(read(thumb))), (0xE1, b"http://ns.adobe.com/xap/1.0/\0" + XMP), (0xED, iptc())]))
    convert(*scene, "-profile", "/usr/share/color/icc/ghostscript/default_rgb.icc", "-profile", "/usr/share/color/icc/ghostscript/default_cmyk.icc", "-quality", "85", os.path.join(here, "Gallery", "CmykLake.jpg"))
    convert("-size", "240x240", "xc:none", "-fill", "#e04040c0", "-draw", "circle 120,120 120,20", "-fill", "#4040e0", "-draw", "rectangle 60,60 180,180", os.path.join(here, "Gallery", "Shapes.png"))
    convert("-size", "120x80", "xc:none", "-fill", "#ffcc00", "-draw", "roundrectangle 4,4 116,76 12,12", "-fill", "#000000", "-pointsize", "24", "-annotate", "+20+50", "Mill", os.path.join(here, "Images", "combine_image.png"))
    convert("-size", "220x220", "xc:white", os.path.join(here, "Images", "white_bg.png"))
    convert("-size", "160x120", "xc:#dddddd", "-fill", "#888888", "-pointsize", "16", "-annotate", "+22+65", "No thumbnail", os.path.join(here, "Images", "NoThumbnail.jpg"))
