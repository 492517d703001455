-- Sample data: store counters 1 and 2 with their limits (3 has none) and their sales in November 2026.
INSERT INTO category VALUES ('TAB', 'Tablets'), ('D''CAP', 'Capsules'), ('SYR', 'Syrups');

INSERT INTO item VALUES
    (1, 'Paracetamol 500 mg', 'TAB'),
    (2, 'Amoxicillin 250 mg', 'D''CAP'),
    (3, 'Children''s cough syrup 100 ml', 'SYR'),
    (4, 'Cetirizine 10 mg', 'TAB'),
    (5, 'Omeprazole 20 mg', 'D''CAP');

INSERT INTO pharmacy_store_params VALUES (1, 7, 30, 10, 15, 20), (2, 5, 25, 8, 12, 18);

INSERT INTO item_sale VALUES
    (1, 1, '2026-11-01', 10),
    (1, 1, '2026-11-30', 20),
    (1, 2, '2026-11-15', 10),
    (1, 3, '2026-11-10', 45),
    (2, 1, '2026-11-05', 60),
    (2, 4, '2026-11-20', 20);

-- Re-order levels saved before: counter 1's Paracetamol and counter 2's Paracetamol.
INSERT INTO item_reorder_level VALUES (1, 1, 1, 2, 3, 4, 5), (2, 1, 15, 75, 25, 35, 50);
