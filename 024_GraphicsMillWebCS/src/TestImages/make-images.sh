#!/usr/bin/env bash
# Makes the site's test images with ImageMagick (run once; the images are in the repository).
set -e
cd "$(dirname "$0")"
convert -size 320x240 gradient:skyblue-white \
  -fill '#b05a3c' -draw 'rectangle 90,60 230,239' -fill '#7a3b28' -draw 'polygon 80,60 160,20 240,60' \
  -fill '#ffe9a0' -draw 'rectangle 110,80 135,110 rectangle 185,80 210,110 rectangle 110,140 135,170 rectangle 185,140 210,170' \
  -fill '#4a2a1a' -draw 'rectangle 145,190 175,239' -fill '#3c8c3c' -draw 'rectangle 0,225 320,239' -quality 90 building.jpg
convert -size 240x200 xc:'#8fa8c8' -fill '#e8b894' -draw 'ellipse 120,110 70,85 0,360' \
  -fill white -draw 'ellipse 92,95 14,9 0,360 ellipse 148,95 14,9 0,360' \
  -fill '#e01010' -draw 'circle 92,95 92,102 circle 148,95 148,102' \
  -fill '#a04040' -draw 'ellipse 120,160 20,6 0,360' -quality 95 RedEye.jpg
convert -size 200x260 xc:white -fill black -pointsize 28 -draw "text 30,60 'Page 1'" -draw 'rectangle 20,100 180,110' \
  \( -size 200x260 xc:white -fill black -pointsize 28 -draw "text 30,60 'Page 2'" -draw 'circle 100,170 100,120' \) \
  \( -size 200x260 xc:white -fill black -pointsize 28 -draw "text 30,60 'Page 3'" -draw 'line 20,100 180,240' \) \
  -monochrome -compress Group4 Fax.tif
